# Stand-in setup, not part of the program; sourced by ./start and tests/run.
# Builds the unit stand-in ($UNIT), the preload library of ptyfix.c and a windows-1252 locale (the
# code page the program's serial bytes need), makes a pseudo-terminal pair whose program end is
# /dev/ttyUSB<n> and whose unit end is $UNIT_PORT, and exports what Mono needs to use them. The
# pair ends with the script.
stubs=$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)
STUB_WORK=$stubs/bin
dotnet build "$stubs/BrinezaUnit/BrinezaUnit.vbproj" -nologo -v q -clp:NoSummary
UNIT=$stubs/BrinezaUnit/bin/Debug/net48/BrinezaUnit.exe
mkdir -p "$STUB_WORK/locale"
[ "$STUB_WORK/ptyfix.so" -nt "$stubs/ptyfix.c" ] || gcc -shared -fPIC -O2 -o "$STUB_WORK/ptyfix.so" "$stubs/ptyfix.c" -ldl
if [ ! -d "$STUB_WORK/locale/en_US.windows-1252" ]; then
  zcat /usr/share/i18n/charmaps/CP1252.gz | sed 's/^<code_set_name>.*/<code_set_name> windows-1252/' >"$STUB_WORK/locale/windows-1252"
  localedef -i en_US -f "$STUB_WORK/locale/windows-1252" "$STUB_WORK/locale/en_US.windows-1252"
fi
n=0
while [ -e /dev/ttyUSB$n ] || [ -L /dev/ttyUSB$n ]; do n=$((n + 1)); done
PROGRAM_PORT=/dev/ttyUSB$n
UNIT_PORT=$STUB_WORK/unit-port$n
socat pty,raw,echo=0,link=$PROGRAM_PORT pty,raw,echo=0,link="$UNIT_PORT" &
trap 'kill $(jobs -p) 2>/dev/null; wait' EXIT
while [ ! -e $PROGRAM_PORT ] || [ ! -e "$UNIT_PORT" ]; do sleep 0.1; done
export LD_PRELOAD=$STUB_WORK/ptyfix.so LOCPATH=$STUB_WORK/locale LANG=en_US.windows-1252 MONO_IOMAP=all PATH=$stubs:$PATH
echo "Unit stand-in port: $UNIT_PORT; program port: $PROGRAM_PORT"

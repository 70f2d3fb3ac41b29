Imports System.IO

''' <summary>
''' What talks to the unit, tested against the unit stand-in that tests/run started.
''' </summary>
<Collection("Program")>
Public Class UnitTests

    <Fact>
    Public Sub FindUnitReadsTheUnitAndWithoutOneSaysNoUnitFound()
        Dim window As TopForm = NewMainWindow()
        ' The setup file gives spout 1 a PS1 price of 2.25, and that price must still be in the
        ' grid after the unit is lost.
        File.WriteAllLines(window.DefaultSetupFile, SetupTests.SetupLines("1111", "77", "2.25", "1.00", "0"))
        ' Answering Yes makes the start look for the unit. It is expected to be found on a
        ' /dev/ttyUSB port, with its serial number shown.
        ShowMainWindow(window, lookForUnit:=True)
        Run(Sub()
                Assert.Equal("ONLINE", window.ToolStripStatusLabel1.Text)
                Assert.StartsWith("/dev/ttyUSB", window.COMport)
                Assert.Equal(GetSerialNumber(), window.TB_SerialNumber.Text)
            End Sub)

        ' Unplugged pauses the unit's process with SIGSTOP while the work runs and resumes it with
        ' SIGCONT afterward. As a result Find Unit gets no answer, reports No Unit Found and
        ' leaves the form offline.
        Unplugged(Sub()
                      Begin(Sub() window.BUTT_FindUnit.PerformClick())
                      Assert.Equal("No Unit Found", Answer(DialogResult.OK))
                      Finish()
                  End Sub)
        Run(Sub()
                Assert.Equal("*NO UNIT CONNECTED*", window.TB_UnitName.Text)
                Assert.Equal("offline", window.ToolStripStatusLabel1.Text)
                Assert.Equal(2.25D, window.DGV_Spouts.Item("Retail_PS1", 0).Value)
            End Sub)
        ' Once the unit is lost, calibration is refused before its form opens.
        Begin(Sub() window.BUTT_Cal.PerformClick())
        Assert.Equal("Must be connected to unit first. Click ""Find Unit""", Answer(DialogResult.OK))
        Finish()
    End Sub

    <Fact>
    Public Sub SerialCallsWithTheUnitsPortClosedReportAnError()
        Dim window As TopForm = OpenMainWindow(lookForUnit:=False)
        ' The port is closed because the start did not look for a unit. GetUnitName returns
        ' **NONE** with no dialog, so it runs under Run. ReadPOS opens a read-error box and
        ' returns FAIL, compared after Trim, so it needs Begin.
        Assert.Equal("**NONE**", Run(Function() GetUnitName()))
        Begin(Sub() Assert.Equal("FAIL", ReadPOS().Trim()))
        Assert.Equal("Serial Read Error. Check Cable", Answer(DialogResult.OK))
        Finish()
        ' SetPOS returns False with a write-error box, and that text ends in a full stop, unlike
        ' the read error.
        Begin(Sub() Assert.False(SetPOS(window.COMport, "MICROS 9600 E 7 1")))
        Assert.Equal("Serial Write Error. Check Cable.", Answer(DialogResult.OK))
        Finish()
    End Sub

    <Fact>
    Public Sub ReadFromUnitShowsWhatTheUnitHolds()
        Dim window As TopForm = OpenMainWindow(lookForUnit:=True)
        Run(Sub()
                ' Teach mode is kept in the unit's memory, which every test shares, so it is
                ' turned off here and again at the end.
                window.CB_TeachMode.Checked = False
                window.TB_UnitName.Text = "READ TEST"
                ' The values are written directly through the serial functions. The form's fields
                ' are then blanked or changed, so only a read from the unit can restore them.
                Assert.True(WriteUnitName(""))
                Assert.True(SetPOS(window.COMport, "INFOGENESIS 2400 N 8 1"))
                Assert.True(WritePStoUnit(1.5D, 2D, 0.5D, 0.25D))
                ' Spout 5 is grid row 4, and its cal factor and PLUs must come back exactly as
                ' written here.
                Assert.True(WriteSpouttoUnit(5, 1500, 150, 2, 3, 4))
                Assert.True(WritePourDelaytoUnit(0.75D))
                Assert.True(WriteTeachMode(True))
                window.TB_UnitName.Text = ""
                window.TB_PS1oz.Text = ""
                window.DGV_Spouts.Item("Cal", 4).Value = 1
            End Sub)

        ' The read opens no dialog when every call succeeds, so it runs under Run.
        Run(Sub() window.ReadFromUnitToolStripMenuItem.PerformClick())

        Run(Sub()
                Assert.Equal("ONLINE", window.ToolStripStatusLabel1.Text)
                Assert.Equal("READ TEST", window.TB_UnitName.Text)
                Assert.Equal("INFOGENESIS 2400 N 8 1", window.TB_POS.Text)
                Assert.Equal("1.50", window.TB_PS1oz.Text)
                Assert.Equal(1500, window.DGV_Spouts.Item("Cal", 4).Value)
                Assert.Equal(150, window.DGV_Spouts.Item("PLU_PS1", 4).Value)
                Assert.Equal(4, window.DGV_Spouts.Item("PLU_PS4", 4).Value)
                Assert.Equal(0.75D, window.NUD_PourDelay.Value)
                Assert.True(window.CB_TeachMode.Checked)
                window.CB_TeachMode.Checked = False
            End Sub)
    End Sub

    <Fact>
    Public Sub WriteToUnitSendsTheFormSoThatAReadShowsIt()
        Dim window As TopForm = OpenMainWindow(lookForUnit:=True)
        Run(Sub()
                ' Spout 3 is first set to all ones on the unit. Reading 1500 and 150 back
                ' afterward then proves the write sent grid row 2.
                Assert.True(WriteSpouttoUnit(3, 1, 1, 1, 1, 1))
                window.TB_UnitName.Text = "WRITE TEST"
                window.TB_POS.Text = "MICROS 9600 E 7 1"
                window.DGV_Spouts.Item("Cal", 2).Value = "1500"
                window.DGV_Spouts.Item("PLU_PS1", 2).Value = "150"
                window.DGV_Spouts.Item("Cal", 6).Value = "1234"
                window.TB_PS1oz.Text = "1.50"
                window.NUD_PourDelay.Value = 1.25D
            End Sub)

        Run(Sub() window.WriteToUnitToolStripMenuItem.PerformClick())

        Run(Sub()
                Assert.Equal("WRITE TEST", GetUnitName())
                Assert.Equal("MICROS 9600 E 7 1", ReadPOS())
                Dim spout As objSpout = ReadSpoutfromUnit(3)
                Assert.Equal({1500, 150}, {spout.CalFactor, spout.PLU1})
                Assert.Equal(1234, ReadSpoutfromUnit(7).CalFactor)
                ' Index 0 of the pour sizes is PS1, which the form sent from its 1.50 box.
                Assert.Equal(1.5D, ReadPSfromUnit()(0))
                Assert.Equal(1.25D, ReadPourDelayfromUnit())
            End Sub)
    End Sub

    <Fact>
    Public Sub PosSettingsSurviveTheOptionByteBothWays()
        Dim window As TopForm = OpenMainWindow(lookForUnit:=True)
        ' The unit rebuilds parity, data bits and stop bits from one option byte in its >Q reply.
        ' For O 8 2, that byte holds 8 in bits 0-3, 2 in bits 4-5 and bit 6 for odd parity, which
        ' is &H68. A wrong bit would read back as a different string, and **NONE** must survive
        ' the round trip too.
        For Each pos In {"SAMSUNG-US 19200 O 8 2", "**NONE**"}
            Run(Sub()
                    Assert.True(SetPOS(window.COMport, pos))
                    Assert.Equal(pos, ReadPOS())
                End Sub)
        Next
    End Sub

    <Fact>
    Public Sub ReadStopsAtTheFirstSerialErrorAndSaysError()
        Dim window As TopForm = OpenMainWindow(lookForUnit:=True)
        ' A cal value of 1 in spout 1 is a marker that a failed read must leave in place.
        Run(Sub() window.DGV_Spouts.Item("Cal", 0).Value = 1)
        Unplugged(Sub()
                      Begin(Sub() window.ReadFromUnitToolStripMenuItem.PerformClick())
                      ' Two read-error boxes and then the summary box come in this order. Each
                      ' must be answered before the next opens, and the status ends as error.
                      Assert.Equal("Serial Read Error. Check Cable", Answer(DialogResult.OK))
                      Assert.Equal("Serial Read Error. Check Cable", Answer(DialogResult.OK))
                      Assert.Equal("An error occured during the read. Values may be innacurate", Answer(DialogResult.OK))
                      Finish()
                  End Sub)
        Run(Sub()
                Assert.Equal("error", window.ToolStripStatusLabel1.Text)
                Assert.Equal(1, window.DGV_Spouts.Item("Cal", 0).Value)
            End Sub)
    End Sub

    <Fact>
    Public Sub LoadSetupWhenOnlineOffersToWriteItToTheUnit()
        Dim window As TopForm = OpenMainWindow(lookForUnit:=True)
        Dim chosen As String = Path.Combine(Path.GetTempPath(), "Bridalor setup for the unit.txt")
        ' Loading while online asks before overwriting the unit. Yes writes the file to the unit,
        ' so spout 1 and the pour delay then match the file.
        File.WriteAllLines(chosen, SetupTests.SetupLines("1600", "77", "2.25", "1.00", "0.5"))

        Begin(Sub() window.LoadSetupFromFileToolStripMenuItem.PerformClick())
        ChooseFile(chosen)
        Assert.Equal("Write Setup to Unit? This will overwrite previous setup.", Answer(DialogResult.Yes))
        Finish()

        Run(Sub()
                Dim spout As objSpout = ReadSpoutfromUnit(1)
                Assert.Equal({1600, 77}, {spout.CalFactor, spout.PLU4})
                Assert.Equal(0.5D, ReadPourDelayfromUnit())
            End Sub)
    End Sub

    <Fact>
    Public Sub SetPosPicksASystemAndSendsItToTheUnit()
        Dim window As TopForm = OpenMainWindow(lookForUnit:=True)
        ' Set POS opens Online_POS modally. The test drives that dialog from its own thread and
        ' waits with Finish after Done.
        Begin(Sub() window.BUTT_SetPOS.PerformClick())
        Dim pos As Online_POS = CType(Dialog(), Online_POS)
        Run(Sub()
                ' **NONE** disables the baud box and Restore Default and empties parity. MICROS
                ' enables them and fills its defaults 9600, Even, 7 and 1, and Restore Default
                ' brings the baud back after it is changed.
                pos.CB_POSbox.SelectedItem = "**NONE**"
                Assert.False(pos.CB_BaudBox.Enabled)
                Assert.False(pos.BUTT_RestoreDefault.Enabled)
                Assert.Equal("", pos.CB_ParityBox.Text)
                pos.CB_POSbox.SelectedItem = "MICROS"
                Assert.True(pos.CB_BaudBox.Enabled)
                Assert.Equal({"9600", "Even", "7", "1"}, {pos.CB_BaudBox.Text, pos.CB_ParityBox.Text, pos.CB_DataBitsBox.Text, pos.CB_StopBitsBox.Text})
                pos.CB_BaudBox.Text = "19200"
                pos.BUTT_RestoreDefault.PerformClick()
                Assert.Equal("9600", pos.CB_BaudBox.Text)
                pos.CB_StopBitsBox.Text = "2"
                pos.BUTT_Done.PerformClick()
            End Sub)
        Finish()

        Run(Sub()
                ' Parity is reduced to its first letter, so Even with stop bits set to 2 reads
                ' MICROS 9600 E 7 2, both on the form and on the unit.
                Assert.Equal("MICROS 9600 E 7 2", window.TB_POS.Text)
                Assert.Equal("MICROS 9600 E 7 2", ReadPOS())
            End Sub)

        ' A name typed after **NONE** blanked the serial fields.
        Begin(Sub() window.BUTT_SetPOS.PerformClick())
        pos = CType(Dialog(), Online_POS)
        Run(Sub()
                pos.CB_POSbox.SelectedItem = "**NONE**"
                pos.CB_POSbox.Text = "ALOHA"
                pos.BUTT_Done.PerformClick()
            End Sub)
        Finish()
        ' A name typed after **NONE** leaves the serial fields blank, so the form shows ALOHA
        ' followed by four spaces, while the unit still reports **NONE**.
        Assert.Equal("ALOHA    ", Run(Function() window.TB_POS.Text))
        Assert.Equal("**NONE**", Run(Function() ReadPOS()))
    End Sub

    <Fact>
    Public Sub CalibrateShowsThePouredSpoutAndWritesTheNewFactor()
        Dim window As TopForm = OpenMainWindow(lookForUnit:=True)
        Run(Sub()
                window.TB_PS1oz.Text = "1.00"
                window.DGV_Spouts.Item("Cal", 2).Value = 1500
            End Sub)
        Begin(Sub() window.BUTT_Cal.PerformClick())
        Dim calibration As CalibrationForm = CType(Dialog(), CalibrationForm)

        ' Bytes written to the unit's line reach the program as if the unit sent them. Two zero
        ' bytes name no spout, so the label must still ask for a pour.
        Send(0, 0)
        Assert.Equal("POUR TO CALIBRATE", Run(Function() calibration.LB_SpoutNumber.Text))
        ' In calibration mode a pour makes the unit send the spout number twice, 3 and 3. That
        ' selects spout 3, showing its factor 1500 and an expected 29.6 for the 1.00 oz PS1.
        Pour(3, 1)
        WaitUntil(Function() calibration.LB_SpoutNumber.Text = "SPOUT: 3")
        Run(Sub()
                Assert.Equal("1500", calibration.CalBoxEP.Text)
                Assert.Equal("29.6", calibration.DPour.Text)
                ' An actual pour of 0 leaves the factor at 1500. 37 gives 1200, which is 1500 ×
                ' 29.6 / 37, and the new factor goes to grid row 2 and to spout 3 on the unit.
                calibration.APourEP.Text = "0"
                calibration.CalcButtEP.PerformClick()
                Assert.Equal("1500", calibration.CalBoxEP.Text)
                calibration.APourEP.Text = "37"
                calibration.CalcButtEP.PerformClick()
                Assert.Equal("1200", calibration.CalBoxEP.Text)
                Assert.Equal("1200", CStr(window.DGV_Spouts.Item("Cal", 2).Value))
                Assert.Equal(1200, ReadSpoutfromUnit(3).CalFactor)
                ' The unit acknowledges Burp. Done closes the form, after which it must not be
                ' visible.
                calibration.Butt_Burp.PerformClick()
                calibration.DoneButt.PerformClick()
            End Sub)
        Finish()
        Assert.False(Run(Function() calibration.Visible))
    End Sub

    <Fact>
    Public Sub TeachModeBoxSetsTeachModeOnTheUnit()
        Dim window As TopForm = OpenMainWindow(lookForUnit:=True)
        Run(Sub()
                ' Setting False before True guarantees the box changes and raises its change event
                ' even if it was already checked. A second window's read must then show teach mode
                ' on.
                window.CB_TeachMode.Checked = False
                window.CB_TeachMode.Checked = True
            End Sub)
        Dim again As TopForm = OpenMainWindow(lookForUnit:=True)
        Run(Sub()
                Assert.True(again.CB_TeachMode.Checked)
                again.CB_TeachMode.Checked = False
            End Sub)
    End Sub

    <Fact>
    Public Sub GetReportWritesTalliesAndRetailFromTheGridPrices()
        Dim window As TopForm = OpenMainWindow(lookForUnit:=True)
        Run(Sub()
                ' Tallies are cleared first because other tests pour too, so the counts are exact:
                ' two PS1 pours on spout 3 and one PS2 pour on spout 5.
                ClearMemory()
                ' The slash in the unit name stays in the report text but is dropped from the file
                ' name, giving BAR 12.
                window.TB_UnitName.Text = "BAR 1/2"
                Assert.True(WriteUnitName(""))
                window.DGV_Spouts.Item("Retail_PS1", 2).Value = 4.5D
                window.DGV_Spouts.Item("Retail_PS2", 4).Value = 6D
            End Sub)
        Pour(3, 1)
        Pour(3, 1)
        Pour(5, 2)

        Begin(Sub() window.GetToolStripMenuItem.PerformClick())
        Assert.Equal("Reset all tallies to zero after read?", Answer(DialogResult.No))
        Finish()

        ' The newest .rtf in the reports folder is taken as the report just written.
        Dim report As FileInfo = New DirectoryInfo(window.DIR_Reports).GetFiles("*.rtf").OrderBy(Function(f) f.LastWriteTime).Last()
        Assert.StartsWith("Pour Report_BAR 12_" & window.TB_SerialNumber.Text & "_", report.Name)
        Dim text As String = File.ReadAllText(report.FullName)
        Assert.Contains("BAR 1/2", text)
        ' Retail is tally times grid price: 2 × 4.50 = $9.00 for spout 3, 1 × 6.00 = $6.00 for
        ' spout 5, and $15.00 on the totals row.
        Assert.Contains("\qc 3\cell\pard\intbl\qc 2\cell\pard\intbl\qc 0\cell 0\cell 0\cell $9.00\cell", text)
        Assert.Contains("\qc 5\cell\pard\intbl\qc 0\cell\pard\intbl\qc 1\cell 0\cell 0\cell $6.00\cell", text)
        Assert.Contains("\qc TOTALS\cell\pard\intbl\qc 2\cell\pard\intbl\qc 1\cell 0\cell 0\cell $15.00\cell\row", text)
        Assert.EndsWith("}", text.TrimEnd())
        ' Answering No keeps the tallies on the unit, and the second read, answered Yes, clears
        ' them.
        Assert.Equal(2, Run(Function() ReadSpoutPourRecord(3).PS1))

        Begin(Sub() window.GetToolStripMenuItem.PerformClick())
        Answer(DialogResult.Yes)
        Finish()
        Assert.Equal(0, Run(Function() ReadSpoutPourRecord(3).PS1))

        ' A table with a header row and no label line starts at its first line.
        Dim table As String = Path.Combine(Path.GetTempPath(), "Bridalor table.rtf")
        Using writer As New StreamWriter(table)
            ' WriteReportRTFtable is called directly on a two-line table. The header row is
            ' expected in bold italic and the data row with both turned off.
            WriteReportRTFtable(writer, New List(Of String) From {"Spout #" & vbTab & "PS1" & vbTab & "PS2", "3" & vbTab & "2" & vbTab & "0"}, {1000, 2000, 3000}, False, True)
        End Using
        text = File.ReadAllText(table)
        Assert.Contains("\b\i Spout #\cell", text)
        Assert.Contains("\b0\i0 3\cell", text)
    End Sub

    <Fact>
    Public Sub ClearMemoryClearsTheTalliesOnlyWhenConfirmed()
        Dim window As TopForm = OpenMainWindow(lookForUnit:=True)
        Pour(2, 4)
        ' Spout 2 gets one PS4 pour, and its tally is read through Run each time it is checked.
        Dim tally As Func(Of Integer) = Function() ReadSpoutPourRecord(2).PS4

        ' Clear Memory asks first: No must keep the pour, and Yes must clear it.
        Begin(Sub() window.ClearMemoryToolStripMenuItem.PerformClick())
        Assert.Equal("Clear all pour data from unit?", Answer(DialogResult.No))
        Finish()
        Assert.NotEqual(0, Run(tally))

        Begin(Sub() window.ClearMemoryToolStripMenuItem.PerformClick())
        Answer(DialogResult.Yes)
        Finish()
        Assert.Equal(0, Run(tally))
    End Sub

    <Fact>
    Public Sub SetSerialNumberStampsTheUnitInFactoryModeOnly()
        Dim plain As TopForm = OpenMainWindow(lookForUnit:=False)
        ' Set Serial Number is hidden unless factory.ini sits beside the program. The file is
        ' written empty, so only its presence counts.
        Assert.False(Run(Function() plain.SetSerialNumberToolStripMenuItem.Available))
        Dim factoryIni As String = Path.Combine(Application.StartupPath, "factory.ini")
        File.WriteAllText(factoryIni, "")
        Try
            Dim window As TopForm = OpenMainWindow(lookForUnit:=False)
            Assert.True(Run(Function() window.SetSerialNumberToolStripMenuItem.Available))
            Begin(Sub() window.SetSerialNumberToolStripMenuItem.PerformClick())
            ' With no connection, the stamp fails with a write-error box and the serial number box
            ' stays **NONE**.
            Assert.Equal("Serial Write Error. Check Cable.", Answer(DialogResult.OK))
            Finish()
            Assert.Equal("**NONE**", Run(Function() window.TB_SerialNumber.Text))

            ' Find Unit and the stamp both run under Run, so once the unit answers, each is
            ' expected to finish without a dialog.
            Run(Sub() window.BUTT_FindUnit.PerformClick())
            Run(Sub() window.SetSerialNumberToolStripMenuItem.PerformClick())
            Dim stamped As String = Run(Function() window.TB_SerialNumber.Text)
            ' From its ninth character the stamp is the day, the month and the year minus 2000,
            ' each as two hex digits, followed by 000002; day 31 becomes 1F and month 12 becomes
            ' 0C.
            Assert.Equal(Date.Now.Day.ToString("X2") & Date.Now.Month.ToString("X2") & (Date.Now.Year - 2000).ToString("X2") & "000002", stamped.Substring(8))
            Assert.Equal(stamped, Run(Function() GetSerialNumber()))
        Finally
            ' factory.ini is removed even if an assertion fails, so later windows do not open in
            ' factory mode.
            File.Delete(factoryIni)
        End Try
    End Sub
End Class

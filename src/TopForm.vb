Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Text


Public Class TopForm

    'Global variables
    Friend COMport As String
    Friend SerialError As Boolean
    Friend Online As Boolean
    Friend DisableEvents As Boolean
    Friend POStype As Integer
    Friend FactoryRunning As Boolean = False

    Friend HardWareVersion As Decimal 'The hardware version number, as reported by the unit.

    'CONSTANTS
    Friend Const CTab As Char = vbTab
    Friend Const SerSendPause As Integer = 20
    Friend Const SerDelay As Integer = 20
    Friend Const Default_Cal As Integer = 1500
    Friend Const OunceCal As Integer = 296
    Friend Const SoftwareVersion As String = "1.61.1"

    ' Update History.
    ' Read pourdelay and teachmode.
    ' Don't use pourdelay if info not available.
    ' 1.61
    ' Fix big bug.

    'Class Spouts holds all values for the spout commands. Stores data from unit.
    Friend Spouts As New List(Of objSpout)
    ''' <summary>
    ''' CommonDocuments is shared by all Windows users, so setups and reports are common to every
    ''' account.
    ''' </summary>
    Friend DIR_Data As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\TORSATRA\Brineza-7"
    Friend DIR_Setup As String = DIR_Data & "\Setup Files"
    Friend DIR_Reports As String = DIR_Data & "\Reports"
    Friend DefaultSetupFile As String = DIR_Setup & "\Current.txt"

    ' SUBROUTINES HERE
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Initialize must run first, because it builds the Spouts list that LoadSetup indexes.
        Initialize()
        LoadSetup(DefaultSetupFile)
        ' Shown before the prompt so the form is visible behind the message box.
        Me.Show()
        If MessageBox.Show("Look for Brineza Unit?", "Find Unit", MessageBoxButtons.YesNo) = DialogResult.Yes Then
            BUTT_FindUnit_Click(Nothing, Nothing)
        End If

    End Sub

    Private Sub Initialize()

        ' SerialPort encodes with ASCII unless told otherwise, which turns bytes above 127 into
        ' '?'. The system ANSI code page keeps each byte as one character.
        SerialPort1.Encoding = System.Text.Encoding.Default

        'SetSerialNumber available only with "factory.ini" file in folder.
        If System.IO.File.Exists(Application.StartupPath & "\factory.ini") Then
            ' Factory mode depends only on factory.ini existing next to the executable. Its
            ' contents are not read here.
            FactoryRunning = True
            SetSerialNumberToolStripMenuItem.Visible = True
        Else
            SetSerialNumberToolStripMenuItem.Visible = False
        End If


        DGV_Spouts.Rows.Clear()
        ' Ten steps fit a full write: name, POS, seven spouts and pour delay. A read steps nine
        ' times.
        ToolStripProgressBar1.Maximum = 10
        ToolStripProgressBar1.Value = 0

        'Create and initialize spout objects

        Spouts.Clear()
        ' Eight entries for seven spouts. Spouts are addressed by their number 1 to 7, so index 0
        ' is never filled from the unit or a file.
        For i = 0 To 7
            Dim NewSpout As New objSpout
            Spouts.Add(NewSpout)
        Next

        'Initialize the datagridview with default values
        For i = 0 To 6
            Dim DGVRow As New DataGridViewRow
            DGVRow.CreateCells(DGV_Spouts)
            With DGVRow
                .Cells(0).Value = i + 1
                .Cells(1).Value = Default_Cal
                .Cells(2).Value = 0
                .Cells(3).Value = 0
                .Cells(4).Value = 0
                .Cells(5).Value = 0
                ' Prices start as Decimal zero so the C2 cell format applies to them.
                .Cells(6).Value = 0D
                .Cells(7).Value = 0D
                .Cells(8).Value = 0D
                .Cells(9).Value = 0D
            End With
            DGV_Spouts.Rows.Add(DGVRow)
        Next
        ToolStripStatusLabel1.Text = "offline"
        TB_UnitName.Text = "*NO UNIT CONNECTED*"
        TB_SerialNumber.Text = "N/A"
        TB_POS.Text = "**NONE**"
        TB_PS1oz.Text = "1.00"
        TB_PS2oz.Text = "2.00"
        TB_PS3oz.Text = "0.50"
        TB_PS4oz.Text = "0.25"
        NUD_PourDelay.Value = 0D
        CB_TeachMode.Checked = False

        Online = False

    End Sub


    Private Sub ReadDataFromUnit()

        'Read setup values from the unit communications port, store them in DGV_Spouts, and display them.

        Try

            'Load basic settings of unit
            ToolStripStatusLabel1.Text = "READING"
            ' Set before the first read and cleared by the catch, so the form counts as connected
            ' only after a read that got through.
            Online = True
            TB_UnitName.Text = GetUnitName()
            ' Each unit call is followed by a SerialError check. The first failure jumps to the
            ' catch, and whatever was already placed on screen stays there.
            If SerialError Then Throw New Exception
            TB_SerialNumber.Text = GetSerialNumber()
            If SerialError Then Throw New Exception
            TB_POS.Text = ReadPOS()
            ToolStripProgressBar1.PerformStep()
            Me.Refresh()
            SS_Main.Refresh()

            'Load pour sizes
            Dim PS() As Decimal
            PS = ReadPSfromUnit()
            If SerialError Then Throw New Exception
            TB_PS1oz.Text = Format(PS(0), "##0.00")
            TB_PS2oz.Text = Format(PS(1), "##0.00")
            TB_PS3oz.Text = Format(PS(2), "##0.00")
            TB_PS4oz.Text = Format(PS(3), "##0.00")
            Me.Refresh()
            ToolStripProgressBar1.PerformStep()
            SS_Main.Refresh()

            'Read the spout info and display it.
            For i = 1 To 7
                Dim Spout As New objSpout
                Spout = ReadSpoutfromUnit(i)
                If SerialError Then Throw New Exception
                With DGV_Spouts
                    .Item(0, i - 1).Value = i
                    .Item(1, i - 1).Value = Spout.CalFactor
                    .Item(2, i - 1).Value = Spout.PLU1
                    .Item(3, i - 1).Value = Spout.PLU2
                    .Item(4, i - 1).Value = Spout.PLU3
                    .Item(5, i - 1).Value = Spout.PLU4
                End With
                ToolStripProgressBar1.PerformStep()
                Me.Refresh()
                SS_Main.Update()
            Next

            'If available, read pour delay
            If HardWareVersion >= 1.1 Then
                NUD_PourDelay.Value = ReadPourDelayfromUnit()
            End If

            'If teachmode is supported, read teachmode
            If HardWareVersion >= 1.21 Then
                ReadTeachMode()
            End If

            ToolStripStatusLabel1.Text = "ONLINE"

        Catch ex As Exception
            MessageBox.Show("An error occured during the read. Values may be innacurate")
            ToolStripStatusLabel1.Text = "error"
            Online = False
        End Try

        ToolStripProgressBar1.Value = 0
        Me.Refresh()
        SS_Main.Refresh()


    End Sub

    Private Sub TB_PS1oz_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TB_PS1oz.Validating

        Dim temp As Decimal
        If Decimal.TryParse(TB_PS1oz.Text, temp) = False Then
            e.Cancel = True
            MessageBox.Show("Invalid entry, numeric input only")
            ErrorProvider1.SetError(TB_PS1oz, "Invalid Format")
            Exit Sub
        End If
        ' The text already parsed as a number, so VB converts it to compare with 5.0. With
        ' MaxLength 4, "5.00" is the longest accepted form of the limit.
        If TB_PS1oz.Text > 5.0 Then
            e.Cancel = True
            MessageBox.Show("Invalid entry, maximum amount is 5.0oz")
            Exit Sub
        End If

    End Sub

    Private Sub TB_PS1oz_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TB_PS1oz.Validated

        ErrorProvider1.SetError(TB_PS1oz, "")

        Dim temp As Decimal = CDec(TB_PS1oz.Text)
        ' Normalises to two decimals, e.g. "1.5" becomes "1.50", the same form ReadDataFromUnit
        ' displays.
        TB_PS1oz.Text = Format(temp, "##0.00")

        If Online = True Then
            ' All four sizes go to the unit together, so a change to one box resends the other
            ' three as they are shown.
            WritePStoUnit(CDec(TB_PS1oz.Text), CDec(TB_PS2oz.Text), CDec(TB_PS3oz.Text), CDec(TB_PS4oz.Text))
        End If

    End Sub

    Private Sub TB_PS2oz_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TB_PS2oz.Validating

        Dim temp As Decimal
        If Decimal.TryParse(TB_PS2oz.Text, temp) = False Then
            e.Cancel = True
            MessageBox.Show("Invalid entry, numeric input only")
            ErrorProvider1.SetError(TB_PS2oz, "Invalid Format")
            Exit Sub
        End If
        If TB_PS2oz.Text > 5.0 Then
            e.Cancel = True
            MessageBox.Show("Invalid entry, maximum amount is 5.0oz")
            Exit Sub
        End If

    End Sub

    Private Sub TB_PS2oz_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TB_PS2oz.Validated

        ErrorProvider1.SetError(TB_PS2oz, "")

        Dim temp As Decimal = CDec(TB_PS2oz.Text)
        TB_PS2oz.Text = Format(temp, "##0.00")

        If Online = True Then
            WritePStoUnit(CDec(TB_PS1oz.Text), CDec(TB_PS2oz.Text), CDec(TB_PS3oz.Text), CDec(TB_PS4oz.Text))
        End If

    End Sub
    Private Sub TB_PS3oz_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TB_PS3oz.Validating

        Dim temp As Decimal
        If Decimal.TryParse(TB_PS3oz.Text, temp) = False Then
            e.Cancel = True
            MessageBox.Show("Invalid entry, numeric input only")
            ErrorProvider1.SetError(TB_PS3oz, "Invalid Format")
            Exit Sub
        End If
        If TB_PS3oz.Text > 5.0 Then
            e.Cancel = True
            MessageBox.Show("Invalid entry, maximum amount is 5.0oz")
            Exit Sub
        End If

    End Sub

    Private Sub TB_PS3oz_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TB_PS3oz.Validated

        ErrorProvider1.SetError(TB_PS3oz, "")

        Dim temp As Decimal = CDec(TB_PS3oz.Text)
        TB_PS3oz.Text = Format(temp, "##0.00")

        If Online = True Then
            WritePStoUnit(CDec(TB_PS1oz.Text), CDec(TB_PS2oz.Text), CDec(TB_PS3oz.Text), CDec(TB_PS4oz.Text))
        End If

    End Sub

    Private Sub TB_PS4oz_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TB_PS4oz.Validating

        Dim temp As Decimal
        If Decimal.TryParse(TB_PS4oz.Text, temp) = False Then
            e.Cancel = True
            MessageBox.Show("Invalid entry, numeric input only")
            ErrorProvider1.SetError(TB_PS4oz, "Invalid Format")
            Exit Sub
        End If
        If TB_PS4oz.Text > 5.0 Then
            e.Cancel = True
            MessageBox.Show("Invalid entry, maximum amount is 5.0oz")
            Exit Sub
        End If

    End Sub

    Private Sub TB_PS4oz_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TB_PS4oz.Validated

        ErrorProvider1.SetError(TB_PS4oz, "")

        Dim temp As Decimal = CDec(TB_PS4oz.Text)
        TB_PS4oz.Text = Format(temp, "##0.00")

        If Online = True Then
            WritePStoUnit(CDec(TB_PS1oz.Text), CDec(TB_PS2oz.Text), CDec(TB_PS3oz.Text), CDec(TB_PS4oz.Text))
        End If

    End Sub

    Private Sub BUTT_FindUnit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BUTT_FindUnit.Click

        'Routine verifies a serial device is at available serial ports. Stores the port in COMport.

        COMport = FindUnit()
        If COMport Is Nothing Then
            MessageBox.Show("No Unit Found")
            ' Initialize clears the grid and text boxes, so the setup file is loaded again to keep
            ' its prices and PLUs when no unit answers.
            Initialize()
            LoadSetup(DefaultSetupFile)
        Else
            ReadDataFromUnit()
        End If

    End Sub


    Private Sub DGV_Spouts_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DGV_Spouts.CellValidating
        'Verifies input for cells in DGV_Spouts are valid.

        Try 'anti-crash try. 

            Dim Cell As DataGridViewCell = DGV_Spouts(e.ColumnIndex, e.RowIndex)
            'Only process this sub while the cell is in edit mode.
            If Cell.IsInEditMode = False Then
                Exit Sub
            End If

            'Verify valid calibrations data
            If e.ColumnIndex > 5 Then

                'We are editing the retail cells, which take any number
                If Not IsNumeric(e.FormattedValue) Then
                    e.Cancel = True
                    MessageBox.Show("Invalid entry, numeric input only")
                    ErrorProvider1.SetError(DGV_Spouts, "Invalid Format")
                End If
                Exit Sub

            Else
                'We are editing the PLU, CAL, PS1,...3
                Dim temp As Integer
                'Test if the entry was valid
                If Integer.TryParse(e.FormattedValue, temp) = False Then
                    e.Cancel = True
                    MessageBox.Show("Invalid entry, integer input only")
                    ErrorProvider1.SetError(DGV_Spouts, "Invalid Format")
                    Exit Sub
                End If
            End If

        Catch ex As Exception
            'do nothing
        End Try


    End Sub

    Private Sub DGV_Spouts_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV_Spouts.CellValidated

        ErrorProvider1.SetError(DGV_Spouts, "")

        Try
            'When they enter input in any one of the price boxes, store the input as a decimal value.
            If e.ColumnIndex >= 6 Then
                Dim InVal As Decimal = CDec(DGV_Spouts.Item(e.ColumnIndex, e.RowIndex).Value)
                DGV_Spouts.Item(e.ColumnIndex, e.RowIndex).Value = InVal
            End If

        Catch ex As Exception
            'do nothing
        End Try

    End Sub

    ''' <summary>
    ''' Inside a character class \b means backspace. Only digits, backspace, whitespace and '-' are
    ''' removed; other punctuation stays.
    ''' </summary>
    Private Function CleanInputAlphabet(ByVal str As String) As String
        'Removes every non-alphabetic character

        Return Regex.Replace(str, "[0-9\b\s-]", "")

    End Function

    Private Function CleanInputNumber(ByVal str As String) As String
        'Removes every non-numeric charcter

        Return Regex.Replace(str, "[a-zA-Z\b\s-.]", "")

    End Function

    Private Sub BUTT_SetPOS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BUTT_SetPOS.Click

        Online_POS.POSinfo(TB_POS.Text)
        Online_POS.ShowDialog()
        ' TB_POS reaches the unit only when connected.
        If Online Then SetPOS(COMport, TB_POS.Text)

    End Sub

    Private Sub WriteToUnitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WriteToUnitToolStripMenuItem.Click
        'Processes DGV_Spouts and updates each spouts calibration and PLU values, as well as unit name and POS

        If Not Online Then Exit Sub

        Dim i As Integer

        Try

            'Write Unit Name and POS number
            ToolStripProgressBar1.Value = 0
            WriteUnitName(TB_UnitName.Text)
            ToolStripProgressBar1.Value += 1
            If SerialError Then Throw New Exception
            SetPOS(COMport, TB_POS.Text)
            If SerialError Then Throw New Exception
            ToolStripProgressBar1.Value += 1
            Me.Refresh()

            'Process the spouts
            For i = 0 To DGV_Spouts.RowCount - 1 Step 1

                ' Arguments follow the grid's column order: spout, cal factor, then the four PLUs.
                ' Retail prices are not sent.
                WriteSpouttoUnit(DGV_Spouts.Item(0, i).Value, DGV_Spouts.Item(1, i).Value, DGV_Spouts.Item(2, i).Value, DGV_Spouts.Item(3, i).Value, DGV_Spouts.Item(4, i).Value, DGV_Spouts.Item(5, i).Value)
                If SerialError Then Throw New Exception
                ToolStripProgressBar1.Value += 1
                Me.Refresh()
            Next

            'Process the unit pour sizes
            WritePStoUnit(CDec(TB_PS1oz.Text), CDec(TB_PS2oz.Text), CDec(TB_PS3oz.Text), CDec(TB_PS4oz.Text))
            If SerialError Then Throw New Exception

            'If handled (Pour_Delay is handled only in ver1.1 or greater
            If HardWareVersion >= 1.1 Then
                WritePourDelaytoUnit(NUD_PourDelay.Value)
                ToolStripProgressBar1.Value += 1
                If SerialError Then Throw New Exception
            End If

            'If handled (Teach_Mode  is boggy before version 1.21)
            If HardWareVersion >= 1.21 Then
                WriteTeachMode(CB_TeachMode.Checked)
                If SerialError Then Throw New Exception
            End If

            ToolStripProgressBar1.Value = 0
            Me.Refresh()

        Catch ex As Exception
            MessageBox.Show("Serial Error. Check Cable")
        End Try


    End Sub

    Private Sub BUTT_Cal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BUTT_Cal.Click


        If Online = False Then
            MessageBox.Show("Must be connected to unit first. Click ""Find Unit""")
            Exit Sub
        End If

        If DGV_Spouts.CurrentRow.Index < 0 Then
            'Do nothing
        Else

            ' The calibration dialog gets only the first pour size.
            CalibrationForm.CalibrationInfo(CDec(TB_PS1oz.Text))
            CalibrationForm.ShowDialog()

        End If

    End Sub

    Private Sub ReadFromUnitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReadFromUnitToolStripMenuItem.Click
        ReadDataFromUnit()
    End Sub

    Private Sub LoadSetupFromFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadSetupFromFileToolStripMenuItem.Click

        Dim LoadDialog As New OpenFileDialog
        LoadDialog.InitialDirectory = FileFunctions.GetDirectoryfromFilename(DefaultSetupFile)
        LoadDialog.Filter = "text file|*.txt"
        LoadDialog.FileName = ""
        LoadDialog.Title = "Open Setup file"
        If LoadDialog.ShowDialog = DialogResult.OK Then
            If LoadDialog.FileName = "" Then
                Exit Sub
            Else
                LoadSetup(LoadDialog.FileName)

                'If the unit is OnLine, go ahead and write this setupfile to the unit
                If Online = True Then
                    If MessageBox.Show("Write Setup to Unit? This will overwrite previous setup.", "Load Setup", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                        WriteToUnitToolStripMenuItem_Click(Nothing, Nothing)
                    End If

                End If
            End If
        End If
    End Sub

    Private Sub SaveSetupToFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveSetupToFileToolStripMenuItem.Click

        'Save to the chosen file, then to the default setup file
        Dim SaveDialog As New SaveFileDialog
        SaveDialog.InitialDirectory = FileFunctions.GetDirectoryfromFilename(DefaultSetupFile)
        SaveDialog.Filter = "text file|*.txt"
        SaveDialog.FileName = "Setup.txt"
        SaveDialog.Title = "Save Setup File"
        If SaveDialog.ShowDialog = DialogResult.OK Then
            If SaveDialog.FileName = "" Then
                Exit Sub
            Else
                SaveSetup(SaveDialog.FileName)
                ' Current.txt is the file Form1_Load opens, so the last saved setup also becomes
                ' the startup setup.
                SaveSetup(DefaultSetupFile)
            End If
        End If
    End Sub

    Private Sub LoadSetup(ByVal Filename As String)

        'Routine reads in the setupfile "Filename" and uploads initial values to the DGV's.

        DisableEvents = True

        ' The grid is emptied first. Every path below refills it, either from a file or through
        ' Initialize.
        DGV_Spouts.Rows.Clear()

        If System.IO.File.Exists(Filename) Then

            Dim reader As New StreamReader(Filename)

            Dim line() As String
            Dim PumpInt As Integer
            Dim i As Integer
            Dim Row As DataGridViewRow

            Try

                'Read the spout rows and populate DGV_Spouts from them:
                i = 0
                ' Spout rows run until the first blank line, which SaveSetup writes after them.
                ' Exactly seven rows must be read, or the whole file counts as corrupt.
                Do While reader.Peek <> -1
                    Dim Str As String = reader.ReadLine
                    line = Str.Split(CTab)
                    If line(0) = "" Then Exit Do

                    'Read in the data as strings

                    i += 1
                    Row = New DataGridViewRow
                    Row.CreateCells(DGV_Spouts)

                    Row.Cells(0).Value = line(0)
                    ' The spout number from the file is used directly as the Spouts index, so it
                    ' must be 0 to 7. Anything else throws and sends the load to the corrupt-file
                    ' handler.
                    PumpInt = CInt(line(0))

                    'DGV TO EVENT OBJECT and VISIBLE BGVS
                    Row.Cells(1).Value = line(1)

                    Row.Cells(2).Value = line(2) 'PLU1 num
                    Spouts(PumpInt).PLU1 = CInt(line(2)) 'PLU1 for this event

                    Row.Cells(3).Value = line(3)
                    Spouts(PumpInt).PLU2 = CInt(line(3))

                    Row.Cells(4).Value = line(4)
                    Spouts(PumpInt).PLU3 = CInt(line(4))

                    Row.Cells(5).Value = line(5)
                    Spouts(PumpInt).PLU4 = CInt(line(5))

                    ' CDec parses with the current culture, matching the decimal separator that
                    ' string concatenation in SaveSetup wrote.
                    Row.Cells(6).Value = CDec(line(6))
                    Spouts(PumpInt).PRICE1 = CDec(line(6))
                    Row.Cells(7).Value = CDec(line(7))
                    Spouts(PumpInt).PRICE2 = CDec(line(7))
                    Row.Cells(8).Value = CDec(line(8))
                    Spouts(PumpInt).PRICE3 = CDec(line(8))
                    Row.Cells(9).Value = CDec(line(9))
                    Spouts(PumpInt).PRICE4 = CDec(line(9))

                    DGV_Spouts.Rows.Add(Row)
                Loop
                'Check if there are 7 records
                If i <> 7 Then Throw New Exception

                ' Read the line that contains the pour sizes
                Dim PS() = reader.ReadLine.Split(CTab)
                TB_PS1oz.Text = PS(1)
                TB_PS2oz.Text = PS(2)
                TB_PS3oz.Text = PS(3)
                TB_PS4oz.Text = PS(4)


            Catch ex As Exception
                'File is corrupt

                If Filename <> DefaultSetupFile Then
                    MessageBox.Show("Setup File Corrupt. Reloading Default.")
                    reader.Close()
                    ' A bad user file is replaced by the default file. This recursion stops
                    ' because a corrupt default takes the other branch instead of loading again.
                    LoadSetup(DefaultSetupFile)
                    Exit Sub
                Else
                    MessageBox.Show("Default Setup Corrupt. Restoring.")
                    Initialize()
                End If

            End Try

            'Read and save Pour Delay
            Try
                ' When this line is absent, or its value falls outside the control's 0 to 2 second
                ' range, the read or the assignment throws and the delay falls back to 0.
                Dim PourDelay() = reader.ReadLine.Split(CTab)
                NUD_PourDelay.Value = CDec(PourDelay(1))

            Catch ex As Exception
                NUD_PourDelay.Value = 0D
            End Try

            reader.Close()

        Else

            ' With no file at all, start from defaults and write them out, so the default file
            ' exists next time.
            Initialize()
            SaveSetup(DefaultSetupFile)

        End If

        ' POS is not stored in setup files, so an empty box gets the placeholder.
        If TB_POS.Text = "" Then TB_POS.Text = "**NONE**"

        DisableEvents = False

    End Sub

    Private Sub SaveSetup(ByVal FileName As String)

        'Save setup as "Filename"
        DisableEvents = True

        'These are simply values from the DGVs in the program to be stored on disk
        Dim OutputLine As String

        Dim writer As StreamWriter


        writer = CreateOrOverwriteTextFile(FileName)

        For i = 0 To DGV_Spouts.RowCount - 1 Step 1
            'Spout, then cal factor for each spout, then the PLUs.
            OutputLine = DGV_Spouts.Item("Spout", i).Value & CTab
            OutputLine &= DGV_Spouts.Item("Cal", i).Value & CTab
            OutputLine &= DGV_Spouts.Item("PLU_PS1", i).Value & CTab
            OutputLine &= DGV_Spouts.Item("PLU_PS2", i).Value & CTab
            OutputLine &= DGV_Spouts.Item("PLU_PS3", i).Value & CTab
            OutputLine &= DGV_Spouts.Item("PLU_PS4", i).Value & CTab
            OutputLine &= DGV_Spouts.Item("Retail_PS1", i).Value & CTab
            OutputLine &= DGV_Spouts.Item("Retail_PS2", i).Value & CTab
            OutputLine &= DGV_Spouts.Item("Retail_PS3", i).Value & CTab
            OutputLine &= DGV_Spouts.Item("Retail_PS4", i).Value
            writer.WriteLine(OutputLine)
        Next

        'write blank line
        writer.WriteLine()

        ' The blank line before this one ends the spout rows for LoadSetup. POS and teach mode are
        ' not saved to the file.
        writer.WriteLine("Pour Sizes:" & vbTab & TB_PS1oz.Text & vbTab & TB_PS2oz.Text & vbTab & TB_PS3oz.Text & vbTab & TB_PS4oz.Text)

        'Save Pour_Delay
        writer.WriteLine("Pour Delay[s]:" & vbTab & NUD_PourDelay.Value)

        writer.Close()

        DisableEvents = False


    End Sub

    Private Sub GetToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetToolStripMenuItem.Click

        'Pulls info from the unit and writes a rich text format report using a template


        GetReport()

    End Sub

    Private Sub GetReport()

        'Lets the subs know if we correctly pull data from unit
        Dim bolGoodRead As Boolean = True

        'Make object to store and ultimately write report
        Dim MyReport As New objPourReport

        'Make yes/no dialog asking if pour report should be cleared. Initialized to No;
        Dim bolClearPourReport As Boolean = False

        'Ask to clear memory
        If MessageBox.Show("Reset all tallies to zero after read?", "Clear Tally Request", MessageBoxButtons.YesNo) = DialogResult.Yes Then
            bolClearPourReport = True
        End If

        'Save current prices to spout PRICE variables
        Dim i As Integer
        ' Grid row i - 1 holds spout i. Prices are copied into Spouts before the unit's records
        ' are read.
        For i = 1 To 7
            Spouts(i).PRICE1 = CDec(DGV_Spouts.Item("Retail_PS1", i - 1).Value)
            Spouts(i).PRICE2 = CDec(DGV_Spouts.Item("Retail_PS2", i - 1).Value)
            Spouts(i).PRICE3 = CDec(DGV_Spouts.Item("Retail_PS3", i - 1).Value)
            Spouts(i).PRICE4 = CDec(DGV_Spouts.Item("Retail_PS4", i - 1).Value)
        Next

        If Online = False Then
            COMport = FindUnit()
            If COMport Is Nothing Then
                'no unit connected. Keep going with what we've got
            Else
                ReadDataFromUnit() 'Otherwise, read the data.
            End If
        End If

        Try

            ' Name and serial number come fresh from the unit rather than from the text boxes, and
            ' both go into the report file name.
            MyReport.UnitName = GetUnitName()
            If SerialError Then Throw New Exception

            MyReport.Time = DateTime.Now()

            MyReport.SerialNumber = GetSerialNumber()
            If SerialError Then Throw New Exception

            'Pull spout pour records, add to report.

            For i = 1 To 7
                MyReport.SpoutPourRecords.Add(ReadSpoutPourRecord(i))
                If SerialError Then Throw New Exception
            Next

        Catch ex As Exception
            MessageBox.Show("Serial Error. Check Cable")
            bolGoodRead = False
        End Try

        'Now we can assume that the read was correct so we can make the report.
        If bolGoodRead Then

            'Make the filename
            Dim strFilename As String
            ' The name combines unit name, serial number and read time, so reports from one unit
            ' sort together.
            strFilename = DIR_Reports & "\Pour Report_" & RemoveIllegalCharsfromFilename(MyReport.UnitName) & "_" & MyReport.SerialNumber & "_" & MakeDateTimeFilenameAppropriate(MyReport.Time) & ".rtf"

            'Write to the file
            WriteReportFilefromPourReport(strFilename, MyReport)

            'Display the RTF
            Process.Start("wordpad.exe", Chr(34) & strFilename & Chr(34))

            'Clear memory
            If bolClearPourReport Then
                ClearMemory()
            End If

            If SerialError Then
                MessageBox.Show("Memory clear error. Take report again to ensure memory cleared.")
            End If

        End If

    End Sub

    Private Sub TestToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim MyReport As New objPourReport
        Dim MyRecord As New objPourRecord

        MyRecord.Spout = 1
        MyRecord.PS1 = 2
        MyRecord.PS2 = 3
        MyRecord.PS3 = 4

        MyReport.SpoutPourRecords.Add(MyRecord)

    End Sub

    Private Sub ClearMemoryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearMemoryToolStripMenuItem.Click

        If MessageBox.Show("Clear all pour data from unit?", "Confirm Clear", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        If Not Online Then
            COMport = FindUnit()
            If COMport Is Nothing Then
                MessageBox.Show("No unit found. Make sure unit is connected and on.")
                Exit Sub
            Else
                ReadDataFromUnit() 'Otherwise, read the data.
            End If
        End If

        ClearMemory()

        If SerialError Then
            MessageBox.Show("Serial Error. Check Cable")
        End If

    End Sub

    Private Sub TB_UnitName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TB_UnitName.TextChanged

        If Not DisableEvents Then

        End If

        DisableEvents = False

    End Sub

    Private Sub SetSerialNumberToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetSerialNumberToolStripMenuItem.Click

        TB_SerialNumber.Text = SetSerialNumber()

    End Sub

    Private Sub About7BraToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles About7BraToolStripMenuItem.Click

        Dim msg As String = "Zenrebex 7-Brand Config" & vbNewLine
        msg &= "Software Version: " & SoftwareVersion & vbNewLine & vbNewLine
        msg &= "Zenrebex-Beverage Management Systems" & vbNewLine
        msg &= "(555) 010-0100" & vbNewLine
        msg &= "100 Example Street Suite A" & vbNewLine
        msg &= "Springfield, ST 00000"
        MessageBox.Show(msg, "Cocktailer")

    End Sub

    Private Sub CB_TeachMode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_TeachMode.CheckedChanged

        ' CheckedChanged fires for changes made in code as well as for clicks. Only a connected
        ' unit of hardware 1.21 or later takes teach mode.
        If Not Online Or HardWareVersion < 1.21 Then Exit Sub
        WriteTeachMode(CB_TeachMode.Checked)
        If SerialError Then
            MessageBox.Show("Serial Error. Check Cable")
        End If

    End Sub

    Private Sub InstructionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InstructionsToolStripMenuItem.Click

        Dim strPath As String = Application.StartupPath & "\Brineza-7 Manual.pdf"
        Dim strCommand As String = Chr(34) & strPath & Chr(34)
        Process.Start("acrord32.exe", strCommand)

    End Sub
End Class

Imports System.IO

''' <summary>
''' What the form does by itself: start, setup files, pour-size and grid rules, Help.
''' </summary>
<Collection("Program")>
Public Class SetupTests
    ''' <summary>
    ''' Every field of a setup line is separated by a tab, so the expected lines are joined with
    ''' this.
    ''' </summary>
    Private Const Tab As String = vbTab

    ''' <summary>
    ''' Builds one spout line in the order of the setup file: spout number, cal factor, 0 for the
    ''' PS1 to PS3 PLUs, the given PS4 PLU, the given PS1 price, then 0 for the PS2 to PS4 prices.
    ''' </summary>
    Private Shared Function SpoutLine(ByVal spout As Integer, ByVal cal As String, ByVal plu4 As String, ByVal price1 As String) As String
        Return String.Join(Tab, spout, cal, "0", "0", "0", plu4, price1, "0", "0", "0")
    End Function

    ''' <summary>A setup file as SaveSetup writes it, with the given values for spout 1 and PS1.</summary>
    Friend Shared Function SetupLines(ByVal cal1 As String, ByVal plu4 As String, ByVal price1 As String, ByVal ps1 As String, ByVal delay As String) As String()
        ' Seven spout lines, a blank line and two settings lines make ten lines. Only spout 1
        ' carries the given values; spouts 2 to 7 get cal 1500 with zero PLUs and prices.
        Dim lines As New List(Of String) From {SpoutLine(1, cal1, plu4, price1)}
        For spout = 2 To 7
            lines.Add(SpoutLine(spout, "1500", "0", "0"))
        Next
        lines.Add("")
        ' Only PS1 varies here. PS2 to PS4 stay at 2.00, 0.50 and 0.25, so whole files can be
        ' compared line by line.
        lines.Add("Pour Sizes:" & Tab & ps1 & Tab & "2.00" & Tab & "0.50" & Tab & "0.25")
        lines.Add("Pour Delay[s]:" & Tab & delay)
        Return lines.ToArray()
    End Function

    <Fact>
    Public Sub StartShowsDefaultsAndWritesCurrentSetupWhenAbsent()
        ' The current setup file is deleted before Show, so the start finds none. The file checked
        ' at the end is the one the form writes from its defaults: cal 1500, PS1 1.00 and delay 0.
        Dim window As TopForm = NewMainWindow()
        File.Delete(window.DefaultSetupFile)
        ShowMainWindow(window, lookForUnit:=False)

        Run(Sub()
                Assert.Equal("Brineza-7 Config", window.Text)
                Assert.Equal(7, window.DGV_Spouts.RowCount)
                Assert.Equal("1500", CStr(window.DGV_Spouts.Item("Cal", 6).Value))
                Assert.Equal("*NO UNIT CONNECTED*", window.TB_UnitName.Text)
                Assert.Equal("**NONE**", window.TB_POS.Text)
                Assert.Equal("offline", window.ToolStripStatusLabel1.Text)
            End Sub)
        Assert.Equal(SetupLines("1500", "0", "0", "1.00", "0"), File.ReadAllLines(window.DefaultSetupFile))
    End Sub

    <Fact>
    Public Sub SaveSetupWritesTheChosenFileAndCurrentSetup()
        Dim window As TopForm = OpenMainWindow(lookForUnit:=False)
        Dim chosen As String = Path.Combine(Path.GetTempPath(), "Bridalor saved setup.txt")
        File.Delete(chosen)
        Run(Sub()
                ' Cal and PLU go in as integers and the price as a Decimal. The saved spout line
                ' is expected to read 1234, 77 and 2.25, with the delay as 0.5.
                window.DGV_Spouts.Item("Cal", 0).Value = 1234
                window.DGV_Spouts.Item("PLU_PS4", 0).Value = 77
                window.DGV_Spouts.Item("Retail_PS1", 0).Value = 2.25D
                window.TB_PS1oz.Text = "1.50"
                window.NUD_PourDelay.Value = 0.5D
            End Sub)

        ' The click opens a save dialog that blocks the UI thread. So it is started with Begin,
        ' the file is picked from the test thread, and Finish waits for the click to return.
        Begin(Sub() window.SaveSetupToFileToolStripMenuItem.PerformClick())
        ChooseFile(chosen)
        Finish()

        Assert.Equal(SetupLines("1234", "77", "2.25", "1.50", "0.5"), File.ReadAllLines(chosen))
        ' A save also rewrites the current setup file with the same lines.
        Assert.Equal(File.ReadAllLines(chosen), File.ReadAllLines(window.DefaultSetupFile))
    End Sub

    <Fact>
    Public Sub LoadSetupFillsTheFormAndACorruptFileReloadsCurrentSetup()
        Dim window As TopForm = NewMainWindow()
        ' Writing the current setup before Show makes the start load 1111, 0.75 and 0.25, and the
        ' corrupt-file case below expects these values back.
        File.WriteAllLines(window.DefaultSetupFile, SetupLines("1111", "77", "2.25", "0.75", "0.25"))
        ShowMainWindow(window, lookForUnit:=False)
        Assert.Equal("1111", Run(Function() CStr(window.DGV_Spouts.Item("Cal", 0).Value)))

        Dim chosen As String = Path.Combine(Path.GetTempPath(), "Bridalor setup.txt")
        File.WriteAllLines(chosen, SetupLines("1600", "77", "2.25", "1.25", "1.5"))
        Begin(Sub() window.LoadSetupFromFileToolStripMenuItem.PerformClick())
        ChooseFile(chosen)
        Finish()
        Run(Sub()
                Assert.Equal("1600", CStr(window.DGV_Spouts.Item("Cal", 0).Value))
                Assert.Equal("77", CStr(window.DGV_Spouts.Item("PLU_PS4", 0).Value))
                Assert.Equal(2.25D, window.DGV_Spouts.Item("Retail_PS1", 0).Value)
                Assert.Equal("1.25", window.TB_PS1oz.Text)
                Assert.Equal(1.5D, window.NUD_PourDelay.Value)
            End Sub)

        ' A file with one two-field spout line and a blank line is reported as corrupt. The form
        ' then reloads the current setup file, which still holds the values written before the
        ' window opened, not the 1600 that was just loaded.
        File.WriteAllLines(chosen, {"1" & Tab & "1500", ""})
        Begin(Sub() window.LoadSetupFromFileToolStripMenuItem.PerformClick())
        ChooseFile(chosen)
        Assert.Equal("Setup File Corrupt. Reloading Default.", Answer(DialogResult.OK))
        Finish()
        Run(Sub()
                Assert.Equal(7, window.DGV_Spouts.RowCount)
                Assert.Equal("1111", CStr(window.DGV_Spouts.Item("Cal", 0).Value))
                Assert.Equal("0.75", window.TB_PS1oz.Text)
                Assert.Equal(0.25D, window.NUD_PourDelay.Value)
            End Sub)
    End Sub

    <Fact>
    Public Sub PourSizesTakeNumbersUpToFiveShownWithTwoDecimalsAndGoToTheUnit()
        Dim window As TopForm = OpenMainWindow(lookForUnit:=True)
        ' Each bad entry is typed while PS2 has focus. Its message box opens when focus moves to
        ' PS3, so leaving the box is what checks it.
        For Each entry In {New With {.Text = "abc", .Message = "Invalid entry, numeric input only"},
                           New With {.Text = "5.01", .Message = "Invalid entry, maximum amount is 5.0oz"}}
            Run(Sub()
                    window.TB_PS2oz.Focus()
                    window.TB_PS2oz.Text = entry.Text
                End Sub)
            Begin(Sub() window.TB_PS3oz.Focus())
            Assert.Equal(entry.Message, Answer(DialogResult.OK))
            Finish()
        Next

        ' A valid 4.5 raises no dialog, so the whole step runs under Run. The box is reformatted
        ' to two decimals, and PS2 reaches the unit as index 1 of ReadPSfromUnit; this is why the
        ' window looks for the unit.
        Run(Sub()
                window.TB_PS2oz.Focus()
                window.TB_PS2oz.Text = "4.5"
                window.TB_PS3oz.Focus()
                Assert.Equal("4.50", window.TB_PS2oz.Text)
                Assert.Equal(4.5D, ReadPSfromUnit()(1))
            End Sub)
    End Sub

    <Fact>
    Public Sub CalAndPluCellsTakeWholeNumbersAndPriceCellsKeepDecimals()
        Dim window As TopForm = OpenMainWindow(lookForUnit:=False)
        Dim grid As DataGridView = window.DGV_Spouts
        Run(Sub()
                ' 12.5 is typed into a PLU cell's editor, and the integer-only message appears
                ' when the current cell moves away.
                grid.CurrentCell = grid.Item("PLU_PS1", 0)
                grid.BeginEdit(True)
                grid.EditingControl.Text = "12.5"
            End Sub)
        Begin(Sub() grid.CurrentCell = grid.Item("Retail_PS1", 0))
        Assert.Equal("Invalid entry, integer input only", Answer(DialogResult.OK))
        Finish()

        Run(Sub()
                ' After OK the editor is still open on the PLU cell, so the whole number typed now
                ' is committed when the cell changes. The price cell then keeps 2.75 as a Decimal.
                grid.EditingControl.Text = "12"
                grid.CurrentCell = grid.Item("Retail_PS1", 0)
                grid.BeginEdit(True)
                grid.EditingControl.Text = "2.75"
                grid.CurrentCell = grid.Item("Retail_PS2", 0)
                Assert.Equal("12", CStr(grid.Item("PLU_PS1", 0).Value))
                Assert.Equal(2.75D, grid.Item("Retail_PS1", 0).Value)
            End Sub)
    End Sub

    <Fact>
    Public Sub InstructionsOpenTheManualBesideTheProgram()
        Dim window As TopForm = OpenMainWindow(lookForUnit:=False)
        ' The manual must sit beside the program. The click runs under Run, so it is expected to
        ' return without a modal dialog, and any exception it throws is rethrown here.
        Assert.True(File.Exists(Path.Combine(Application.StartupPath, "Brineza-7 Manual.pdf")))
        Run(Sub() window.InstructionsToolStripMenuItem.PerformClick())
    End Sub

    <Fact>
    Public Sub AboutShowsTheSoftwareVersion()
        Dim window As TopForm = OpenMainWindow(lookForUnit:=False)
        Begin(Sub() window.About7BraToolStripMenuItem.PerformClick())
        ' Only the version line of the About message is checked.
        Assert.Contains("Software Version: 1.61.1", Answer(DialogResult.OK))
        Finish()
    End Sub
End Class

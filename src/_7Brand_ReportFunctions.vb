''' <summary>
''' Builds a tab-separated pour report for one unit and saves it as an RTF file. It writes a header
''' block and a table with one row per spout. The shot counts PS1 to PS4 and the retail cash value
''' for each spout are added into a running totals row that ends the table. Content is built in
''' memory first, and the file is opened only afterwards.
''' </summary>
Module _7Brand_ReportFunctions
    Const CTab As Char = vbTab
    Const YES As Boolean = True
    Const NO As Boolean = False
    Friend Function WriteReportFilefromPourReport(ByVal filename As String, ByVal PourReport As objPourReport)
        Dim OutputStream As System.IO.StreamWriter
        Dim ReportContent As New List(Of String)
        Dim TableContent As New List(Of String)
        Dim SpoutTotals As New objPourRecord

        ReportContent.Add("Pour Report for Zenrebex 7-Brand Ring System")
        ReportContent.Add("Data Read:" & vbTab & Date.Now)
        ReportContent.Add("Unit Name:" & vbTab & PourReport.UnitName)
        ReportContent.Add("Unit Serial #: " & PourReport.SerialNumber)
        ReportContent.Add("")

        TableContent.Add("SHOTS POURED")
        TableContent.Add("Spout #" & vbTab & "PS1" & vbTab & "PS2" & vbTab & "PS3" & vbTab & "PS4" & vbTab & "Cash")
        ' The loop runs over every spout record in order, so table rows follow the list's order.
        ' With no records, the table holds only its header rows and the TOTALS row.
        For i As Integer = 0 To PourReport.SpoutPourRecords.LongCount - 1
            Dim SpoutTotalsLine As String
            With PourReport.SpoutPourRecords(i)
                SpoutTotalsLine = .Spout & vbTab
                SpoutTotalsLine &= .PS1 & vbTab
                SpoutTotalsLine &= .PS2 & vbTab
                SpoutTotalsLine &= .PS3 & vbTab
                SpoutTotalsLine &= .PS4 & vbTab
                ' Retail must be calculated before it is read, because both the row's cash column
                ' and the running total use it.
                .Calculate_Retail()
                SpoutTotalsLine &= String.Format("{0:c}", .Retail)
                TableContent.Add(SpoutTotalsLine)
                ' add to spoutTotals
                SpoutTotals.PS1 += .PS1
                SpoutTotals.PS2 += .PS2
                SpoutTotals.PS3 += .PS3
                SpoutTotals.PS4 += .PS4
                SpoutTotals.Retail += .Retail
            End With
        Next
        ' Each column is summed across the spouts; for example, two spouts with PS1 values of 3
        ' and 5 give a TOTALS PS1 of 8.
        With SpoutTotals
            Dim SpoutTotalsLine As String
            SpoutTotalsLine = "TOTALS" & vbTab
            SpoutTotalsLine &= .PS1 & vbTab
            SpoutTotalsLine &= .PS2 & vbTab
            SpoutTotalsLine &= .PS3 & vbTab
            SpoutTotalsLine &= .PS4 & vbTab
            SpoutTotalsLine &= String.Format("{0:c}", .Retail)
            TableContent.Add(SpoutTotalsLine)
        End With

        ' The file is opened only after all text is built, so an error while building leaves no
        ' file open.
        OutputStream = CreateOrOverwriteTextFile(filename)
        Try
            WriteRTFheader(OutputStream, 24)
            WriteRTFlines(OutputStream, ReportContent)
            ' Six widths are given, one for each of the six tab-separated columns in every row.
            WriteReportRTFtable(OutputStream, TableContent, {1000, 2000, 3000, 4000, 5000, 6000}, True, True)
            ' An RTF document is a single brace-delimited group, so this brace closes it after the
            ' table.
            OutputStream.WriteLine("}")
        Finally
            ' Close flushes the StreamWriter; without it the file can be left incomplete or locked.
            OutputStream.Close()
        End Try

        ' Success is reported only when writing finishes; any write exception propagates instead,
        ' after the stream is closed.
        Return True
    End Function

End Module

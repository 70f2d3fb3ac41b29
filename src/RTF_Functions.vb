' Writes RTF to an open StreamWriter: a header that selects Times New Roman and a font size,
' paragraphs each ended by \par, and tables built from tab-delimited strings. WriteRTFheader has
' to come first, since it opens the document group; no closing brace is written here.
' WriteReportRTFtable turns each string into one table row, optionally preceded by a plain label
' line and a bold italic header row.
Imports System.IO

Module RTF_Functions
    Friend Sub WriteRTFheader(ByVal fileref As StreamWriter, Optional ByVal fontsize As Integer = 24)
        fileref.WriteLine("{\rtf1\ansi\ansicpg1252\deff0\deftab709{\fonttbl{\f0\froman\fprq2\fcharset0 Times New Roman;}}")
        ' \fs counts half-points, so the default of 24 gives 12-point text.
        fileref.WriteLine("{\*\generator Msftedit 5.41.15.1515;}\viewkind4\uc1\pard\lang1033\f0\fs" & fontsize.ToString)
    End Sub

    Friend Sub WriteRTFlines(ByVal fileref As StreamWriter, ByVal Lines As List(Of String))
        For LineCount As Integer = 0 To Lines.LongCount - 1
            fileref.WriteLine(Lines(LineCount) & "\par")
        Next
    End Sub

    Friend Sub WriteRTFblankline(ByVal fileref As StreamWriter)
        fileref.WriteLine("\par")
    End Sub

    Friend Sub WriteReportRTFtable(ByVal fileref As StreamWriter, ByVal TabDelStringList As List(Of String), ByVal CellSizeArr() As Integer, Optional ByVal FirstLineIsLabel As Boolean = False, Optional ByVal TableHasHeader As Boolean = False)

        Dim Widths As String = Nothing

        Dim header1 As String = "\trowd\trgaph10\trleft-10\trpaddl10\trpaddr10\trpaddfl3\trpaddfr3"
        Dim header2 As String = "\cell\row\trowd\trgaph10\trleft-10\trpaddl10\trpaddr10\trpaddfl3\trpaddfr3"
        Dim Footer As String = "\cell\row\pard\par"
        Dim OutstringENTIRE As String = Nothing
        Dim TitleOffset As Integer = 0

        ' Each entry is a cell's right edge in twips, measured from the row's left edge, so {1000,
        ' 2500} gives "\cellx1000\cellx2500" and a second cell 1500 twips wide.
        For colcount As Integer = 0 To UBound(CellSizeArr)
            Widths = Widths & "\cellx" & CellSizeArr(colcount)
        Next

        ' The label is written as an ordinary paragraph above the table, and TitleOffset makes the
        ' row loop skip it.
        If FirstLineIsLabel = True Then
            fileref.WriteLine(TabDelStringList(0) & "\par")
            TitleOffset = 1
        End If
        fileref.WriteLine(header1)
        If TableHasHeader = True Then
            TitleOffset += 1
            ' Rows need at least three tab-separated fields, because indexes 0 to 2 are read
            ' without a check.
            Dim SplitHeader As String() = Split(TabDelStringList(TitleOffset - 1), vbTab)
            ' Bold and italic stay on past the header until the first data row switches them off
            ' with \b0\i0.
            Dim OutstringHEADERFIRST As String = Widths & "\pard\intbl\qc\b\i " & SplitHeader(0)
            OutstringHEADERFIRST = OutstringHEADERFIRST & "\cell\pard\intbl\qc " & SplitHeader(1)
            OutstringHEADERFIRST = OutstringHEADERFIRST & "\cell\pard\intbl\qc " & SplitHeader(2)
            For colcount As Integer = 3 To UBound(SplitHeader)
                OutstringHEADERFIRST = OutstringHEADERFIRST & "\cell " & SplitHeader(colcount)
            Next
            OutstringHEADERFIRST = OutstringHEADERFIRST & header2
            fileref.WriteLine(OutstringHEADERFIRST)
        End If

        ' With both a label and a header, TitleOffset is 2, so data rows start at index 2.
        For RowCount As Integer = TitleOffset To TabDelStringList.LongCount - 1
            Dim Splitstring1 As String() = Split(TabDelStringList(RowCount), vbTab)
            OutstringENTIRE = Widths
            If RowCount = TitleOffset Then
                OutstringENTIRE = OutstringENTIRE & "\pard\intbl\qc\b0\i0 " & Splitstring1(0)
            Else
                OutstringENTIRE = OutstringENTIRE & "\pard\intbl\qc " & Splitstring1(0)
            End If
            OutstringENTIRE = OutstringENTIRE & "\cell\pard\intbl\qc " & Splitstring1(1)
            OutstringENTIRE = OutstringENTIRE & "\cell\pard\intbl\qc " & Splitstring1(2)
            For colcount As Integer = 3 To UBound(Splitstring1)
                OutstringENTIRE = OutstringENTIRE & "\cell " & Splitstring1(colcount)
            Next
            ' Every row but the last is followed by header2. The last gets Footer, which closes its
            ' cell and ends the table.
            If RowCount <> TabDelStringList.LongCount - 1 Then
                OutstringENTIRE = OutstringENTIRE & header2
            Else
                OutstringENTIRE = OutstringENTIRE & Footer
            End If
            fileref.WriteLine(OutstringENTIRE)
        Next
    End Sub
End Module

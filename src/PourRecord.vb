''' <summary>
''' Data holders for a pour report: objPourReport carries the report time, unit name, serial number
''' and a list of objPourRecord, and each objPourRecord carries a spout, four PLU select counts and
''' a retail value. Retail keeps whatever is set until Calculate_Retail recomputes it from the
''' prices TopForm.Spouts holds for that spout, so that call must come after Spout and the counts
''' are set.
''' </summary>
Public Class objPourReport
    Private o_time As Date 'DateTime of Report
    Private o_UnitName As String 'Name assigned to the Expresso Unit
    Private o_SerialNumber As String 'Serial Number associated with the unit
    ''' <summary>
    ''' Starts as an empty list, so records can be added to a new report without assigning one; the
    ''' setter swaps in the given list object itself.
    ''' </summary>
    Private o_SpoutPourRecords As New List(Of objPourRecord) 'List of objPourRecords

    Public Property Time() As Date 'DateTime of Report
        Get
            Return o_time
        End Get
        Set(ByVal value As Date)
            o_time = value
        End Set
    End Property

    Public Property UnitName() As String 'Name assigned to the Expresso Unit 
        Get
            Return o_UnitName
        End Get
        Set(ByVal value As String)
            o_UnitName = value
        End Set
    End Property

    Public Property SerialNumber() As String 'Serial Number associated with the unit
        Get
            Return o_SerialNumber
        End Get
        Set(ByVal value As String)
            o_SerialNumber = value
        End Set
    End Property

    Public Property SpoutPourRecords() As List(Of objPourRecord) 'List of objPourRecords
        Get
            Return o_SpoutPourRecords
        End Get
        Set(ByVal value As List(Of objPourRecord))
            o_SpoutPourRecords = value
        End Set
    End Property
End Class

Public Class objPourRecord

    Private o_spout As Integer
    ''' <summary>
    ''' PS1 to PS4 are multiplied by PRICE1 to PRICE4 of the same spout, so each count pairs with
    ''' the price of the same number.
    ''' </summary>
    Private o_PS1 As Integer
    Private o_PS2 As Integer
    Private o_PS3 As Integer
    Private o_PS4 As Integer
    Private o_Retail As Decimal

    Public Property Spout() As Integer
        Get
            Return o_spout
        End Get
        Set(ByVal value As Integer)
            o_spout = value
        End Set
    End Property

    Public Property PS1() As Integer
        Get
            Return o_PS1
        End Get
        Set(ByVal value As Integer)
            o_PS1 = value
        End Set
    End Property

    Public Property PS2() As Integer
        Get
            Return o_PS2
        End Get
        Set(ByVal value As Integer)
            o_PS2 = value
        End Set
    End Property

    Public Property PS3() As Integer
        Get
            Return o_PS3
        End Get
        Set(ByVal value As Integer)
            o_PS3 = value
        End Set
    End Property
    Public Property PS4() As Integer
        Get
            Return o_PS4
        End Get
        Set(ByVal value As Integer)
            o_PS4 = value
        End Set
    End Property
    Public Property Retail() As Decimal
        Get
            Return o_Retail
        End Get
        Set(ByVal value As Decimal)
            o_Retail = value
        End Set
    End Property
    ''' <summary>
    ''' Overwrites any Retail set earlier; with all four counts at 0 the result is 0.
    ''' </summary>
    Public Sub Calculate_Retail()
        ' Spout is used as the TopForm.Spouts index as is. PS1 3 at PRICE1 4.50 plus PS2 2 at PRICE2
        ' 6.00 gives 25.50.
        With TopForm.Spouts(o_spout)
            o_Retail = o_PS1 * .PRICE1 + o_PS2 * .PRICE2 + o_PS3 * .PRICE3 + o_PS4 * .PRICE4
        End With
    End Sub
End Class

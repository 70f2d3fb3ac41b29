''' <summary>
''' Holds one spout's settings: a whole-number calibration factor, four PLU numbers and four prices,
''' with each price belonging to the PLU of the same number. Every property only stores and returns
''' its field with no checks, so a new object reads 0 everywhere until set.
''' </summary>
Public Class objSpout
    'Class for Expresso Unit Spout Configuration 
    Private o_cal As Integer 'CalFactor in ml stored as integer 
    'PS = PLU SELECT 
    Private o_PLU1 As Integer 'PLU1
    Private o_PLU2 As Integer 'PLU2
    Private o_PLU3 As Integer 'PLU3
    Private o_PLU4 As Integer 'PLU4
    ''' <summary>
    ''' Decimal keeps prices exact to the cent, so sums of price times count carry no binary
    ''' rounding error.
    ''' </summary>
    Private o_Price1 As Decimal 'PLU1 Price
    Private o_Price2 As Decimal 'PLU2 Price
    Private o_Price3 As Decimal 'PLU3 Price
    Private o_Price4 As Decimal 'PLU4 Price

    ''' <summary>
    ''' Any Integer is accepted, including 0 or negatives; nothing here checks the range.
    ''' </summary>
    Public Property CalFactor() As Integer
        Get
            Return o_cal
        End Get
        Set(ByVal value As Integer)
            o_cal = value
        End Set
    End Property
    Public Property PLU1() As Integer
        Get
            Return o_PLU1
        End Get
        Set(ByVal value As Integer)
            o_PLU1 = value
        End Set
    End Property
    Public Property PLU2() As Integer
        Get
            Return o_PLU2
        End Get
        Set(ByVal value As Integer)
            o_PLU2 = value
        End Set
    End Property
    Public Property PLU3() As Integer
        Get
            Return o_PLU3
        End Get
        Set(ByVal value As Integer)
            o_PLU3 = value
        End Set
    End Property
    Public Property PLU4() As Integer
        Get
            Return o_PLU4
        End Get
        Set(ByVal value As Integer)
            o_PLU4 = value
        End Set
    End Property
    Public Property PRICE1() As Decimal
        Get
            Return o_Price1
        End Get
        Set(ByVal value As Decimal)
            o_Price1 = value
        End Set
    End Property
    Public Property PRICE2() As Decimal
        Get
            Return o_Price2
        End Get
        Set(ByVal value As Decimal)
            o_Price2 = value
        End Set
    End Property
    Public Property PRICE3() As Decimal
        Get
            Return o_Price3
        End Get
        Set(ByVal value As Decimal)
            o_Price3 = value
        End Set
    End Property
    Public Property PRICE4() As Decimal
        Get
            Return o_Price4
        End Get
        Set(ByVal value As Decimal)
            o_Price4 = value
        End Set
    End Property

End Class

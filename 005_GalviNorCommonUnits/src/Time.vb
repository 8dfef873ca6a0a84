''' <summary>
'''     Time units and Conversions
''' </summary>
Public Class Time
    Inherits AMeasure

    Public Const Denotation As String = "Time"

    Public Overrides ReadOnly Property GetBaseUnit As AMeasure.Unit
        Get
            Return Unit.BaseUnit
        End Get
    End Property


#Region " Constructors "

    ''' <summary>
    ''' The one-argument constructor takes the value in years, the base unit.
    ''' </summary>
    Public Sub New(value As Decimal)
        Me.New(value, Unit.BaseUnit)
    End Sub

    Public Sub New(value As Decimal, unit As Unit)
        MyBase.New(value, unit)
    End Sub

    ''' <summary>
    ''' The copy keeps the source unit; it does not convert to years.
    ''' </summary>
    Public Sub New(copie As Time)
        MyClass.New(copie.Value, copie.mobjCurrentUnit)
    End Sub

    Public Sub New()
        MyClass.New(Decimal.Zero)
    End Sub

#End Region

    Public Overrides Function Clone() As Object
        Return New Time(Me)
    End Function

    ''' <summary>
    ''' Decimal.MaxValue years marks an empty measurement, and the Double overload of Convert
    ''' maps it to NaN.
    ''' </summary>
    Public Overloads Shared Function Null() As Time
        Return New Time(Decimal.MaxValue)
    End Function

    Public Overloads Shared Function Convert(value As Decimal _
    , [From] As Unit _
    , [To] As Unit) As Decimal

        ' A missing unit returns the empty marker Decimal.MaxValue instead of throwing.
        If [From] Is Nothing Or [To] Is Nothing Then Return Decimal.MaxValue

        ' Equal units return the input unchanged, empty marker included.
        If [From].Equals([To]) Then Return value

        Return (New Time(value, [From]))([To])
    End Function

    Public Overloads Shared Function Convert(value As Double _
    , [From] As Unit _
    , [To] As Unit) As Double
        If [From] Is Nothing Or [To] Is Nothing Then Return CDbl(Decimal.MaxValue)
        If [From].Equals([To]) Then Return value
        Dim decVal As Decimal
        ' NaN becomes the empty marker. Values outside the Decimal range make CDec throw
        ' OverflowException.
        If Double.IsNaN(value) Then decVal = Decimal.MaxValue Else decVal = CDec(value)
        Dim valeur As New Time(decVal, [From])
        ' An empty value comes back as NaN rather than as a huge number.
        If valeur.Value = Decimal.MaxValue Then Return Double.NaN Else Return valeur([To])
    End Function

    ''' <summary>
    ''' Shared fields are set in declaration order, so BaseUnit must stay below Year or it would
    ''' hold Nothing.
    ''' </summary>
    Public MustInherit Class Unit
        Inherits AMeasure.Unit

#Region " Units "

        ''' <summary>Valeur d'une micro-seconde</summary>
        Public Shared Microsecond As Unit = New mMicrosecond
        ''' <summary>Valeur d'une milli-seconde</summary>
        Public Shared Millisecond As Unit = New mMillisecond
        ''' <summary>Value of a Second</summary>
        Public Shared Second As Unit = New mSecond
        ''' <summary>Value of a Minute</summary>
        Public Shared Minute As Unit = New mMinute
        ''' <summary>Value of a Hour</summary>
        Public Shared Hour As Unit = New mHour
        ''' <summary>Value of a Day</summary>
        Public Shared Day As Unit = New mDay
        ''' <summary>Value of a Week</summary>
        Public Shared Week As Unit = New mWeek
        ''' <summary>Value of a Month</summary>
        Public Shared Month As Unit = New mMonth
        ''' <summary>Value of a year</summary>
        Public Shared Year As Unit = New mYear
        ''' <summary>Value of a Decade</summary>
        Public Shared Decade As Unit = New mDecade
        ''' <summary>Value of a Century</summary>
        Public Shared Century As Unit = New mCentury
        ''' <summary>Value of a base Unit</summary>
        ''' <remarks>Must be the name of one unit in this class</remarks>
        Public Shared BaseUnit As Unit = Year

#End Region

#Region " Conversions - Base Unit is year "

        ''' <summary>
        ''' Every factor counts a 365-day year with no leap days. A month is therefore 365/12,
        ''' about 30.42 days, not a calendar month.
        ''' </summary>
        Private Const YearToMonth As Decimal = 12
        ''' <summary>
        ''' 365 / 7 cut to 13 decimals. Converting 1 week to days goes through years and lands
        ''' very close to 7, but not exactly on it.
        ''' </summary>
        Private Const YearToWeek As Decimal = 52.1428571428571D
        Private Const YearToDay As Decimal = 365
        ''' <summary>
        ''' 8760 hours. Second, minute and the smaller units all build on this, so 1 year is
        ''' 31,536,000 seconds.
        ''' </summary>
        Private Const YearToHour As Decimal = 24 * 365
        ''' <summary>
        ''' This one factor serves both hour to minute and minute to second.
        ''' </summary>
        Private Const HhToMmToSs As Decimal = 60

#End Region

        Public Overrides ReadOnly Property AllUnits() As IEnumerable(Of IUnit)
            Get
                ' A new list on every call, ordered from the smallest unit to the largest.
                Return New List(Of IUnit) From {
                    Microsecond,
                    Millisecond,
                    Second,
                    Minute,
                    Hour,
                    Day,
                    Week,
                    Month,
                    Year,
                    Decade,
                    Century
                }
            End Get
        End Property

        Default Public Overrides ReadOnly Property Grouping(index As Integer) As IEnumerable(Of IUnit)
            Get
                ' The index is ignored; every index gives the full list.
                Return AllUnits
            End Get
        End Property

        ''' <summary>
        '''     Obtenir le symbole de cet unité.
        ''' </summary>
        ''' <param name="symbol">The symbol of the unit</param>
        ''' <param name="denotation">The denotation of the unit</param>
        Private Sub New(symbol As String, denotation As String)
            MyBase.New(symbol, denotation)
        End Sub

        ''' <summary>
        ''' An serie of Time unit which Minimal value  is One MicoSecond,( year to  Micro second),for every  year to century
        ''' </summary>
        Protected Class mMicrosecond
            Inherits Unit
            Public Sub New()
                MyBase.New("µsec", "Microsecond")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                ' 1 year gives 31,536,000,000,000 µs, so years above about 2.5e15 no longer
                ' fit in a Decimal.
                Return value * YearToHour * HhToMmToSs * HhToMmToSs * 1000000D

            End Function

            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                ' 1 µs comes out as about 3.17e-14 year.
                Return value / YearToHour / HhToMmToSs / HhToMmToSs / 1000000D

            End Function
        End Class

        ''' <summary>
        ''' An serie of Time unit which Minimal value  is One MilliSecond,( year to  milli second),for every  year to century
        ''' </summary>
        Protected Class mMillisecond
            Inherits Unit
            Public Sub New()
                MyBase.New("msec", "Millisecond")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                ' 1 year gives 31,536,000,000 ms.
                Return value * YearToHour * HhToMmToSs * HhToMmToSs * 1000

            End Function

            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                Return value / YearToHour / HhToMmToSs / HhToMmToSs / 1000

            End Function
        End Class

        ''' <summary>
        ''' An serie of Time unit which Minimal value  is One second,( year to  second),for every  year to century
        ''' </summary>
        Protected Class mSecond
            Inherits Unit
            Public Sub New()
                MyBase.New("sec", "Second")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                ' 1 year gives 31,536,000 s, and 63,072,000 s converts back to 2 years.
                Return value * YearToHour * HhToMmToSs * HhToMmToSs

            End Function

            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                Return value / YearToHour / HhToMmToSs / HhToMmToSs

            End Function
        End Class

        ''' <summary>
        ''' An serie of Time unit which Minimal value  is One minute,( year to  minute),for every  year to century
        ''' </summary>
        Protected Class mMinute
            Inherits Unit
            Public Sub New()
                MyBase.New("min", "Minute")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                ' 1 year gives 525,600 min.
                Return value * YearToHour * HhToMmToSs

            End Function

            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                Return value / YearToHour / HhToMmToSs

            End Function
        End Class

        ''' <summary>
        ''' An serie of Time unit which Minimal value  is One hour,( year to  hour),for every  year to century
        ''' </summary>
        Protected Class mHour
            Inherits Unit
            Public Sub New()
                MyBase.New("h", "Hour")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                ' 1 year gives 8,760 h. Multiplying Decimal.MaxValue, the empty marker, throws
                ' OverflowException, as it does in every unit finer than a year.
                Return YearToHour * value

            End Function

            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                Return value / YearToHour

            End Function
        End Class

        ''' <summary>
        ''' An serie of Time unit which Minimal value  is One day,( year to  day),for every  year to century
        ''' </summary>
        Protected Class mDay
            Inherits Unit
            Public Sub New()
                MyBase.New("d", "Day")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                ' 1 year gives 365 days, and 730 days converts back to 2 years.
                Return YearToDay * value

            End Function

            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                Return value / YearToDay

            End Function
        End Class

        ''' <summary>
        ''' An serie of Time unit which Minimal value  is One week,( year to  week),for every  year to century
        ''' </summary>
        Protected Class mWeek
            Inherits Unit
            Public Sub New()
                MyBase.New("week", "Week")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                ' The truncated factor makes 1 year about 52.1428571428571 weeks.
                Return YearToWeek * value

            End Function

            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                Return value / YearToWeek

            End Function
        End Class

        ''' <summary>
        ''' An serie of Time unit which Minimal value  is One Month,( year to  Month),for every  year to century
        ''' </summary>
        Protected Class mMonth
            Inherits Unit
            Public Sub New()
                MyBase.New("month", "Month")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                ' 1 year gives 12 months, and 18 months converts back to 1.5 years.
                Return YearToMonth * value

            End Function

            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                Return value / YearToMonth

            End Function
        End Class

        ''' <summary>
        ''' An serie of Time unit which Minimal value  is One year,( year to  year),for every  year to century
        ''' </summary>
        Protected Class mYear
            Inherits Unit
            Public Sub New()
                MyBase.New("year", "Year")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                ' Identity, because this is the base unit.
                Return value

            End Function

            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                Return value

            End Function
        End Class

        ''' <summary>
        ''' An serie of Time unit which Minimal value  is One decade,( year to  decade),for every  year to century
        ''' </summary>
        Protected Class mDecade
            Inherits Unit
            Public Sub New()
                MyBase.New("decade", "Decade")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                ' This divides because a decade is larger than the base unit: 25 years gives
                ' 2.5 decades.
                Return value / 10D

            End Function

            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                ' 3 decades gives 30 years. Multiplying the empty marker Decimal.MaxValue here
                ' throws OverflowException.
                Return value * 10D

            End Function
        End Class

        ''' <summary>
        ''' An serie of Time unit which Minimal value  is One century,( year to  century),for every  year to century
        ''' </summary>
        Protected Class mCentury
            Inherits Unit
            Public Sub New()
                MyBase.New("century", "Century")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                ' 250 years gives 2.5 centuries.
                Return value / 100D

            End Function

            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                ' 1.5 centuries gives 150 years. Multiplying the empty marker Decimal.MaxValue
                ' here throws OverflowException.
                Return value * 100D

            End Function
        End Class

    End Class
End Class

''' <summary>
''' Represents an annual heat quantity as a Decimal held in gigajoules per year (mdecValueBaseUnit)
''' plus a current unit, and converts it between gigajoules, megawatt-hours, gigawatt-hours and
''' MMBtu per year. Every read takes the stored base value through the chosen unit's FromBaseUnit.
''' The nested Unit class supplies one shared instance per unit, each with its own ToBaseUnit and
''' FromBaseUnit pair. Decimal.MaxValue and Decimal.MinValue act as sentinels that reads pass
''' through unconverted; Null builds a MaxValue instance, and the Double Convert overloads report
''' that sentinel as NaN. The shared Convert functions build a temporary instance in the source unit
''' and read it back in the target unit, and one overload turns an hourly HeatLoad into a yearly
''' figure using operating hours.
''' </summary>
Public Class AnnualHeatRate
    Inherits AMeasure

#Region "Constants"
    Public Const Denotation As String = "Annual Heat Rate"
    ''' <summary>
    ''' Gigajoules per year is the unit in which mdecValueBaseUnit is held, and mGigaJoulePerYear
    ''' converts it by identity.
    ''' </summary>
    Public Overrides ReadOnly Property GetBaseUnit() As AMeasure.Unit
        Get
            Return AnnualHeatRate.Unit.GigaJoulePerYear
        End Get
    End Property
#End Region

#Region "Attributes"
    ''' <summary>
    ''' Reads convert from the base unit into the current unit, and the setter takes the
    ''' number in the current unit.
    ''' </summary>
    Public Property Value() As Decimal
        Get
            Return Me.Value(mobjCurrentUnit)
        End Get
        Set(ByVal value As Decimal)
            UpdateProperties(value, CType(mobjCurrentUnit, AMeasure.Unit))
        End Set
    End Property

    ''' <summary>
    ''' Converts the stored base value into the requested unit. Example: a stored 360 GJ/yr read
    ''' with MegaWattHourPerYear gives 360 × 0.27778 = 100.
    ''' </summary>
    Public ReadOnly Property Value(ByVal unit As AUnit) As Decimal
        Get
            ' Sentinels come back as they are, so an unset or Null measure stays recognisable in
            ' any unit.
            If mdecValueBaseUnit = Decimal.MaxValue Then Return Decimal.MaxValue
            If mdecValueBaseUnit = Decimal.MinValue Then Return Decimal.MinValue
            ' A unit from another measure is not applied, and the value comes back in gigajoules
            ' per year instead. A Nothing unit yields zero, because Nothing converts to the
            ' default Decimal.
            If TypeOf unit Is AnnualHeatRate.Unit = False Then
                If unit Is Nothing Then Return Nothing
                Return AnnualHeatRate.Unit.GigaJoulePerYear.FromBaseUnit(mdecValueBaseUnit)
            End If

            Return unit.FromBaseUnit(mdecValueBaseUnit)
        End Get
    End Property

    Public Property CurrentUnitDenotation() As String
        Get
            Return Me.mobjCurrentUnit.Denotation
        End Get
        Set(ByVal value As String)
            ' Picks the first unit, in AllUnits order, whose denotation appears anywhere in the
            ' given text, ignoring case, so "Value in MMBTUPerYear" selects MMBtuPerYear. Text
            ' that contains no denotation leaves the unit unchanged.
            For Each unitItem As AUnit In AnnualHeatRate.Unit.BaseUnit.AllUnits

                If value.ToLower.Contains(unitItem.Denotation.ToLower) Then
                    Me.mobjCurrentUnit = unitItem
                    ' When UnitUtil reports the stored number invalid, only the unit changes and
                    ' the stored number is left as it is.
                    If Not UnitUtil.IsValidNumber(Me.mdecValueBaseUnit) Then Exit Property

                    If UnitUtil.IsValidNumber(Me.mdecValueBaseUnit) Then
                        Me.mdecValueBaseUnit = Math.Round(unitItem.ToBaseUnit(Me.mdecValueBaseUnit), 5)
                    Else
                        Exit For
                    End If

                    Exit For
                End If
            Next
        End Set
    End Property
#End Region

#Region "Constructor"
    ''' <summary>
    ''' A bare number is taken as gigajoules per year.
    ''' </summary>
    Public Sub New(ByVal value As Decimal)
        Me.New(value, AnnualHeatRate.Unit.GigaJoulePerYear)
    End Sub

    Public Sub New(ByVal value As Decimal, ByVal unit As AnnualHeatRate.Unit)
        MyBase.New(value, unit)
    End Sub

    ''' <summary>
    ''' Copies by reading the source in its current unit and passing that number and unit on, so the
    ''' copy starts out in the same unit.
    ''' </summary>
    Public Sub New(ByVal copie As AnnualHeatRate)
        Me.New(copie.Value, DirectCast(copie.mobjCurrentUnit, AnnualHeatRate.Unit))
    End Sub

    Public Sub New()
        Me.New(Decimal.Zero, Unit.GigaJoulePerYear)
    End Sub

    'Clone Method
    Public Overrides Function Clone() As Object
        Return New AnnualHeatRate(Me)
    End Function

    'Null Method
    Public Shared Function Null() As AnnualHeatRate
        ' Decimal.MaxValue in gigajoules per year is the sentinel that Value reads return
        ' untouched and the Double Convert overloads map to NaN.
        Return New AnnualHeatRate(Decimal.MaxValue)
    End Function

#End Region

#Region "Function"
    Public Overloads Shared Function Convert(ByVal value As Decimal, ByVal From As AnnualHeatRate.Unit, ByVal [To] As AnnualHeatRate.Unit) As Decimal
        ' A missing unit gives the Decimal.MaxValue sentinel rather than an exception.
        If From Is Nothing Or [To] Is Nothing Then Return Decimal.MaxValue
        ' Equal units return the input untouched, with no trip through the base unit.
        If From.Equals([To]) Then Return value

        ' Example: 100 MegaWattHourPerYear to MMBtuPerYear. ToBaseUnit gives 100 / 0.27778 = 360
        ' GJ/yr, and FromBaseUnit of MMBtuPerYear then gives 360 / 1.05506 ≈ 341.21.
        Dim smy As New AnnualHeatRate(value, From)
        Return smy.Value([To])
    End Function

    Public Overloads Shared Function Convert(ByVal value As Double, ByVal From As AnnualHeatRate.Unit, ByVal [To] As AnnualHeatRate.Unit) As Double
        If From Is Nothing Or [To] Is Nothing Then Return CDbl(Decimal.MaxValue)
        If From.Equals([To]) Then Return value

        Dim valueDouble As Decimal
        ' NaN has no Decimal form, so it is mapped to the MaxValue sentinel, which the check below
        ' turns back into NaN. Infinities or values beyond the Decimal range make CDec throw
        ' OverflowException.
        If Double.IsNaN(value) Then
            valueDouble = Decimal.MaxValue
        Else
            valueDouble = CDec(value)
        End If

        Dim smy As New AnnualHeatRate(valueDouble, From)
        ' The sentinel is tested in the source unit before converting, so a NaN input comes back
        ' as NaN rather than as Decimal.MaxValue.
        If smy.Value = Decimal.MaxValue Then Return Double.NaN

        Return smy.Value([To])
    End Function

    ''' <summary>
    ''' Turns an hourly heat load into a yearly total by multiplying the load in GJ per hour by the
    ''' operating hours. Example: 2 GJ/h over 8000 hours is 16000 GJ/yr, which reads in
    ''' MegaWattHourPerYear as 16000 × 0.27778 ≈ 4444.44.
    ''' </summary>
    Public Overloads Shared Function Convert(ByVal value As Double, ByVal from As HeatLoad.Unit, ByVal [to] As AnnualHeatRate.Unit, ByVal operatingHours As Double) As Double
        If from Is Nothing Or [to] Is Nothing Then Return CDbl(Decimal.MaxValue)

        Dim valueDouble As Decimal
        If Double.IsNaN(value) Then
            Return Double.NaN
        Else
            valueDouble = CDec(value)
        End If

        ' Reads the load in gigajoules per hour through HeatLoad's default property, then moves to
        ' Double for the multiplication.
        Dim toGigaJoulePerHour As Double = System.Convert.ToDouble((New HeatLoad(valueDouble, from))(HeatLoad.Unit.GigaJoulePerHour))

        Dim toGigaJoulePerYear As Double = toGigaJoulePerHour * operatingHours
        Dim smy As New AnnualHeatRate(CDec(toGigaJoulePerYear), Unit.GigaJoulePerYear)

        ' A yearly amount that lands on Decimal.MaxValue is reported as NaN.
        If smy.Value = Decimal.MaxValue Then Return Double.NaN

        Return smy.Value([to])
    End Function

#End Region

#Region "Units"

    'Enum not used to keep the information with the value
    Public MustInherit Class Unit
        Inherits AMeasure.Unit

#Region "Constants"

        Private Const STR_GIGAJOULE_PER_YEAR As Integer = 161
        Private Const STR_MEGAWATTHOUR_PER_YEAR As Integer = 162
        Private Const STR_GIGAWATTHOUR_PER_YEAR As Integer = 163
        Private Const STR_MMBTU_PER_YEAR As Integer = 164

        ''' <summary>
        ''' One shared instance per unit. Convert compares these instances with Equals, and
        ''' CurrentUnitDenotation assigns them.
        ''' </summary>
        Public Shared GigaJoulePerYear As AnnualHeatRate.Unit = New AnnualHeatRate.Unit.mGigaJoulePerYear
        Public Shared MegaWattHourPerYear As AnnualHeatRate.Unit = New AnnualHeatRate.Unit.mMegaWattHourPerYear
        Public Shared GigaWattHourPerYear As AnnualHeatRate.Unit = New AnnualHeatRate.Unit.mGigaWattHourPerYear
        Public Shared MMBtuPerYear As AnnualHeatRate.Unit = New AnnualHeatRate.Unit.mMMBTUPerYear
        ''' <summary>
        ''' Shared initializers run in declaration order, so BaseUnit must stay below
        ''' GigaJoulePerYear or it would be Nothing.
        ''' </summary>
        Public Shared BaseUnit As AnnualHeatRate.Unit = GigaJoulePerYear

        'Conversion Rate
        Private Const MEGAWATTHOUR_TO_GIGAJOULEHOUR As Decimal = 0.2777777777777777777777777778D
        ''' <summary>
        ''' Multiplying gigajoules by these factors gives megawatt-hours and gigawatt-hours, and
        ''' dividing goes back; for example, 1000 GJ is 0.27778 GWh.
        ''' </summary>
        Private Const GIGAWATTHOUR_TO_GIGAJOULEHOUR As Decimal = 0.0002777777777777777777777778D

        ''' <summary>
        ''' Gigajoules in one MMBtu, so FromBaseUnit divides by it and ToBaseUnit multiplies by it.
        ''' </summary>
        Private Const MMBTU_TO_GIGAJOULE As Decimal = 1.0550558526199968832142455673D

#End Region

#Region "Constructor"

        Private Sub New(ByVal symbol As String, ByVal denotation As String)
            MyBase.New(symbol, denotation)
        End Sub

        Private Sub New(ByVal symbolIndex As Integer, ByVal denotation As String)
            MyBase.New(symbolIndex, denotation)
        End Sub

#End Region

        ''' <summary>
        ''' A fresh list is built on each call, and its order decides which unit
        ''' CurrentUnitDenotation tries first.
        ''' </summary>
        Public Overrides ReadOnly Property AllUnits() As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                Return New List(Of IUnit) From {GigaJoulePerYear,
                                            MegaWattHourPerYear,
                                            GigaWattHourPerYear,
                                            MMBtuPerYear}
            End Get
        End Property

        ''' <summary>
        ''' The index is ignored, so every grouping is the full unit list.
        ''' </summary>
        Default Public Overrides ReadOnly Property Grouping(index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                Return AllUnits
            End Get
        End Property

        ''' <summary>
        ''' Compares Symbol exactly and case-sensitively, and returns Nothing when no unit matches.
        ''' </summary>
        Public Function FindUnitSymbol(ByVal symbol As String) As AUnit
            For Each unitItem As AUnit In AllUnits
                If unitItem.Symbol.Equals(symbol) Then
                    Return unitItem
                End If
            Next

            Return Nothing
        End Function

#Region "enumaration"

        ''' <summary>
        ''' Base unit: both directions are identity, so sentinels pass through without a guard.
        ''' </summary>
        Protected Class mGigaJoulePerYear
            Inherits AnnualHeatRate.Unit

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Sub New()
                MyBase.New(STR_GIGAJOULE_PER_YEAR, "GigaJoulePerYear")
            End Sub

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                Return value
            End Function

            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                Return value
            End Function
        End Class

        Protected Class mMegaWattHourPerYear
            Inherits AnnualHeatRate.Unit

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Sub New()
                MyBase.New(STR_MEGAWATTHOUR_PER_YEAR, "MegaWattHourPerYear")
            End Sub

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                ' A value at or within 1000 of Decimal.MaxValue is treated as the sentinel and
                ' returned as Decimal.MaxValue instead of being scaled.
                If value >= Decimal.MaxValue - 1000D Then Return Decimal.MaxValue
                Return value * MEGAWATTHOUR_TO_GIGAJOULEHOUR
            End Function

            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                If value >= Decimal.MaxValue - 1000D Then Return Decimal.MaxValue

                Return value / MEGAWATTHOUR_TO_GIGAJOULEHOUR
            End Function
        End Class

        Protected Class mGigaWattHourPerYear
            Inherits AnnualHeatRate.Unit

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Sub New()
                MyBase.New(STR_GIGAWATTHOUR_PER_YEAR, "GigaWattHourPerYear")
            End Sub

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                If value >= Decimal.MaxValue - 1000D Then Return Decimal.MaxValue
                ' Example: 5000 GJ/yr × 0.00027778 ≈ 1.3889 GWh/yr.
                Return value * GIGAWATTHOUR_TO_GIGAJOULEHOUR
            End Function

            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                If value >= Decimal.MaxValue - 1000D Then Return Decimal.MaxValue

                Return value / GIGAWATTHOUR_TO_GIGAJOULEHOUR
            End Function
        End Class

        Protected Class mMMBTUPerYear
            Inherits AnnualHeatRate.Unit

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Sub New()
                MyBase.New(STR_MMBTU_PER_YEAR, "MMBTUPerYear")
            End Sub

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                ' Example: 1055.0559 GJ/yr / 1.05506 ≈ 1000 MMBtu/yr.
                If value >= Decimal.MaxValue - 1000D Then Return Decimal.MaxValue
                Return value / MMBTU_TO_GIGAJOULE
            End Function

            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                If value >= Decimal.MaxValue - 1000D Then Return Decimal.MaxValue

                Return value * MMBTU_TO_GIGAJOULE
            End Function
        End Class

#End Region

    End Class
#End Region

End Class

''' <summary>
''' Represents an annual mass flow as a Decimal held in kilograms per year plus a current unit, and
''' converts it between kilograms, kilotonnes, megatonnes, kilopounds and megapounds per year. Reads
''' run the stored base value through the requested unit's FromBaseUnit. Each non-base unit class
''' multiplies by a kilogram-based factor on the way out and divides by it on the way in.
''' Decimal.MaxValue and Decimal.MinValue are sentinels passed through unconverted; Null creates a
''' MaxValue instance, and the Double Convert overloads report that sentinel as NaN. The shared
''' Convert functions build a temporary instance in the source unit and read it in the target unit,
''' and one overload scales an hourly MassFlow by operating hours into a yearly amount.
''' </summary>
Public Class AnnualMassFlow
    Inherits AMeasure

#Region "Constants"
    Public Const Denotation As String = "Annual Mass flow"
    ''' <summary>
    ''' Kilograms per year is the unit in which mdecValueBaseUnit is stored.
    ''' </summary>
    Public Overrides ReadOnly Property GetBaseUnit() As AMeasure.Unit
        Get
            Return AnnualMassFlow.Unit.KiloPerYear
        End Get
    End Property
#End Region

#Region "Attributes"
    ''' <summary>
    ''' The setter takes the number in the current unit and stores it in kilograms per year.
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
    ''' Example: a stored 2,500,000 kg/yr read with KiloTonnePerYear gives 2,500,000 × 0.000001 =
    ''' 2.5.
    ''' </summary>
    Public ReadOnly Property Value(ByVal unit As AUnit) As Decimal
        Get
            ' Sentinel values skip conversion, so a Null measure reads as Decimal.MaxValue in
            ' every unit.
            If mdecValueBaseUnit = Decimal.MaxValue Then Return Decimal.MaxValue
            If mdecValueBaseUnit = Decimal.MinValue Then Return Decimal.MinValue
            ' Units belonging to another measure fall back to kilograms per year. A Nothing unit
            ' returns the default Decimal, zero.
            If TypeOf unit Is AnnualMassFlow.Unit = False Then
                If unit Is Nothing Then Return Nothing
                Return AnnualMassFlow.Unit.KiloPerYear.FromBaseUnit(mdecValueBaseUnit)
            End If

            Return unit.FromBaseUnit(mdecValueBaseUnit)
        End Get
    End Property

    Public Property CurrentUnitDenotation() As String
        Get
            Return Me.mobjCurrentUnit.Denotation
        End Get
        Set(ByVal value As String)
            ' Matches on a case-insensitive substring, trying units in AllUnits order (kilograms,
            ' kilotonnes, megatonnes, kilopounds, megapounds) and taking the first hit; for
            ' example, "kilotonneperyear" selects KiloTonnePerYear. Text with no denotation in it
            ' leaves the unit as it was.
            For Each unitItem As AUnit In AnnualMassFlow.Unit.BaseUnit.AllUnits

                If value.ToLower.Contains(unitItem.Denotation.ToLower) Then
                    Me.mobjCurrentUnit = unitItem
                    ' If UnitUtil reports the stored number invalid, the new unit is kept and the
                    ' stored number is not touched.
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
    ''' A plain number is read as kilograms per year.
    ''' </summary>
    Public Sub New(ByVal value As Decimal)
        Me.New(value, AnnualMassFlow.Unit.KiloPerYear)
    End Sub

    Public Sub New(ByVal value As Decimal, ByVal unit As AnnualMassFlow.Unit)
        MyBase.New(value, unit)
    End Sub

    ''' <summary>
    ''' The copy receives the source's number in its current unit together with that unit, so Clone
    ''' gives a measure in the same unit.
    ''' </summary>
    Public Sub New(ByVal copie As AnnualMassFlow)
        Me.New(copie.Value, DirectCast(copie.mobjCurrentUnit, AnnualMassFlow.Unit))
    End Sub

    Public Sub New()
        Me.New(Decimal.Zero, Unit.KiloPerYear)
    End Sub

    'Clone Method
    Public Overrides Function Clone() As Object
        Return New AnnualMassFlow(Me)
    End Function

    'Null Method
    Public Shared Function Null() As AnnualMassFlow
        ' Marks the measure as having no value: reads return Decimal.MaxValue and the Double
        ' conversions return NaN.
        Return New AnnualMassFlow(Decimal.MaxValue)
    End Function

#End Region

#Region "Function"
    Public Overloads Shared Function Convert(ByVal value As Decimal, ByVal From As AnnualMassFlow.Unit, ByVal [To] As AnnualMassFlow.Unit) As Decimal
        ' A missing unit returns the MaxValue sentinel rather than raising an exception.
        If From Is Nothing Or [To] Is Nothing Then Return Decimal.MaxValue
        ' When source and target are the same unit, the input comes back exactly, with no rounding
        ' through kilograms.
        If From.Equals([To]) Then Return value

        ' Example: 2000 KiloPoundsPerYear to MegaTonnePerYear. ToBaseUnit gives 2000 / 0.0022046 ≈
        ' 907,194 kg/yr, and FromBaseUnit of megatonnes then gives about 0.000907.
        Dim smy As New AnnualMassFlow(value, From)
        Return smy.Value([To])
    End Function

    Public Overloads Shared Function Convert(ByVal value As Double, ByVal From As AnnualMassFlow.Unit, ByVal [To] As AnnualMassFlow.Unit) As Double
        If From Is Nothing Or [To] Is Nothing Then Return CDbl(Decimal.MaxValue)
        If From.Equals([To]) Then Return value

        Dim valueDouble As Decimal
        ' NaN has no Decimal form, so it becomes the sentinel and comes out as NaN below.
        ' Infinities or magnitudes beyond the Decimal range make CDec throw OverflowException.
        If Double.IsNaN(value) Then
            valueDouble = Decimal.MaxValue
        Else
            valueDouble = CDec(value)
        End If

        Dim smy As New AnnualMassFlow(valueDouble, From)
        ' Tested in the source unit: a MaxValue result means the input was NaN or the sentinel.
        If smy.Value = Decimal.MaxValue Then Return Double.NaN

        Return smy.Value([To])
    End Function

    ''' <summary>
    ''' Expands an hourly mass flow into a yearly one by multiplying kilograms per hour by operating
    ''' hours. Example: 500 kg/h over 8000 hours gives 4,000,000 kg/yr, which reads in
    ''' KiloTonnePerYear as 4.
    ''' </summary>
    Public Overloads Shared Function Convert(ByVal value As Double, ByVal from As MassFlow.Unit, ByVal [to] As AnnualMassFlow.Unit,
                                             ByVal operatingHours As Double) As Double
        If from Is Nothing Or [to] Is Nothing Then Return CDbl(Decimal.MaxValue)

        Dim valueDouble As Decimal
        ' Unlike the unit-to-unit overload, NaN returns at once without building a sentinel
        ' measure.
        If Double.IsNaN(value) Then
            Return Double.NaN
        Else
            valueDouble = CDec(value)
        End If

        ' MassFlow's default property yields the flow in kilograms per hour.
        Dim toKgPerHour As Double = System.Convert.ToDouble((New MassFlow(valueDouble, from))(MassFlow.Unit.KiloPerHour))

        ' A product beyond the Decimal range makes CDec on the next line throw OverflowException.
        Dim toKgPerYear As Double = toKgPerHour * operatingHours
        Dim smy As New AnnualMassFlow(CDec(toKgPerYear), AnnualMassFlow.Unit.KiloPerYear)

        If smy.Value = Decimal.MaxValue Then Return Double.NaN

        Return smy.Value([to])
    End Function

#End Region

#Region "Units"

    Public MustInherit Class Unit
        Inherits AMeasure.Unit

        Public Const DEFAULT_UNITS_LIST_INDEX As Integer = 5
#Region "Constants"
        Private Const STR_TON_PER_YEAR As Integer = 165
        Private Const STR_KILOTON_PER_YEAR As Integer = 156
        Private Const STR_MEGATON_PER_YEAR As Integer = 157
        Private Const STR_KILOGRAM_PER_YEAR As Integer = 158
        Private Const STR_MEGAPOUND_PER_YEAR As Integer = 159
        Private Const STR_KILOPOUND_PER_YEAR As Integer = 160

        ''' <summary>
        ''' Shared singletons; the equality test in Convert and the matching in
        ''' CurrentUnitDenotation work on these instances.
        ''' </summary>
        Public Shared KiloPerYear As AnnualMassFlow.Unit = New AnnualMassFlow.Unit.mKiloPerYear
        Public Shared KiloPoundsPerYear As AnnualMassFlow.Unit = New AnnualMassFlow.Unit.mKiloPoundsPerYear
        Public Shared MegaPoundsPerYear As AnnualMassFlow.Unit = New AnnualMassFlow.Unit.mMegaPoundsPerYear
        Public Shared KiloTonnePerYear As AnnualMassFlow.Unit = New AnnualMassFlow.Unit.mKiloTonnePerYear
        Public Shared MegaTonnePerYear As AnnualMassFlow.Unit = New AnnualMassFlow.Unit.mMegaTonnePerYear

        ''' <summary>
        ''' Must follow KiloPerYear, because shared fields initialise top to bottom and an earlier
        ''' BaseUnit would be Nothing.
        ''' </summary>
        Public Shared BaseUnit As AnnualMassFlow.Unit = KiloPerYear

        'Conversion Rate
        Friend Const KILOGRAM_TO_METRIC_TON As Decimal = 0.001D
        ''' <summary>
        ''' Multiplying kilograms by these factors gives kilotonnes and megatonnes: 3,000,000 kg is
        ''' 3 kt and 0.003 Mt.
        ''' </summary>
        Friend Const KILOGRAM_TO_KILOTONNE As Decimal = 0.000001D
        Friend Const KILOGRAM_TO_MEGATONNE As Decimal = 0.000000001D
        Friend Const KILOGRAM_TO_CUBIC_METER As Decimal = 0.001D

        Friend Const KILOGRAM_TO_POUND As Decimal = 2.2046D
        ''' <summary>
        ''' These factors are the pound factor scaled down by 1000 and 1,000,000, so 1,000,000 kg is
        ''' 2204.6 klb and 2.2046 Mlb.
        ''' </summary>
        Friend Const KILOGRAM_TO_KILOPOUND As Decimal = 0.0022046D
        Friend Const KILOGRAM_TO_MEGAPOUND As Decimal = 0.0000022046D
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
        ''' Built anew on each call. The order here, not the order of the shared fields, decides
        ''' which unit a denotation match finds first.
        ''' </summary>
        Public Overrides ReadOnly Property AllUnits() As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                Return New List(Of IUnit) From {KiloPerYear,
                                                KiloTonnePerYear,
                                                MegaTonnePerYear,
                                                KiloPoundsPerYear,
                                                MegaPoundsPerYear}
            End Get
        End Property

        ''' <summary>
        ''' Returns the full list whatever the index.
        ''' </summary>
        Default Public Overrides ReadOnly Property Grouping(index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                Return AllUnits
            End Get
        End Property

        ''' <summary>
        ''' Matches Symbol exactly and case-sensitively, and returns Nothing if no unit matches.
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
        ''' Identity conversions, so sentinels pass through without a guard.
        ''' </summary>
        Protected Class mKiloPerYear
            Inherits AnnualMassFlow.Unit

            Public Sub New()
                MyBase.New(STR_KILOGRAM_PER_YEAR, "KiloGramPerYear")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                Return value
            End Function

            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                Return value
            End Function
        End Class

        Protected Class mKiloTonnePerYear
            Inherits AnnualMassFlow.Unit

            Public Sub New()
                MyBase.New(STR_KILOTON_PER_YEAR, "KiloTonnePerYear")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                ' Values at or within 1000 of Decimal.MaxValue are taken as the sentinel and
                ' returned as Decimal.MaxValue unscaled.
                If value >= Decimal.MaxValue - 1000D Then Return Decimal.MaxValue
                Return value * KILOGRAM_TO_KILOTONNE
            End Function

            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                If value >= Decimal.MaxValue - 1000D Then Return Decimal.MaxValue
                Return value / KILOGRAM_TO_KILOTONNE
            End Function
        End Class

        Protected Class mMegaTonnePerYear
            Inherits AnnualMassFlow.Unit

            Public Sub New()
                MyBase.New(STR_MEGATON_PER_YEAR, "MegaTonnePerYear")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                If value >= Decimal.MaxValue - 1000D Then Return Decimal.MaxValue
                Return value * KILOGRAM_TO_MEGATONNE
            End Function

            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                If value >= Decimal.MaxValue - 1000D Then Return Decimal.MaxValue
                ' Dividing by 0.000000001 multiplies by a billion, so 0.5 Mt gives 500,000,000 kg.
                Return value / KILOGRAM_TO_MEGATONNE
            End Function
        End Class

        Protected Class mMegaPoundsPerYear
            Inherits AnnualMassFlow.Unit

            Public Sub New()
                MyBase.New(STR_MEGAPOUND_PER_YEAR, "MegaPoundsPerYear")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                If value >= Decimal.MaxValue - 1000D Then Return Decimal.MaxValue
                Return value * KILOGRAM_TO_MEGAPOUND
            End Function

            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                If value >= Decimal.MaxValue - 1000D Then Return Decimal.MaxValue
                ' Example: 2.2046 Mlb/yr / 0.0000022046 = 1,000,000 kg/yr.
                Return value / KILOGRAM_TO_MEGAPOUND
            End Function
        End Class

        Protected Class mKiloPoundsPerYear
            Inherits AnnualMassFlow.Unit

            Public Sub New()
                MyBase.New(STR_KILOPOUND_PER_YEAR, "KiloPoundsPerYear")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                If value >= Decimal.MaxValue - 1000D Then Return Decimal.MaxValue
                ' Example: 50,000 kg/yr × 0.0022046 = 110.23 klb/yr.
                Return value * KILOGRAM_TO_KILOPOUND
            End Function

            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                If value >= Decimal.MaxValue - 1000D Then Return Decimal.MaxValue
                Return value / KILOGRAM_TO_KILOPOUND
            End Function
        End Class

#End Region

    End Class
#End Region
End Class

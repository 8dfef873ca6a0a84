''' <summary>
''' Cost counterpart of AbstractVolumeFlow: a cost per mass or per volume, stored on a $/kg scale
''' and read per volume through the carried Density.
''' </summary>
Public MustInherit Class AbstractVolumeCost
    Inherits AMeasure

    ''' <summary>
    ''' Every constructor sets this to a new Density built from its argument, so the instance does
    ''' not hold the caller's object. Value and the density constructor read it when a unit uses
    ''' density.
    ''' </summary>
    Protected mobjDensity As Density = Nothing

    ''' <summary>
    ''' Reads the stored $/kg figure in the given unit. Two cases return Decimal.MaxValue
    ''' unconverted: a stored marker, or a missing unit. A volume unit with a positive density goes
    ''' through FromBaseUnitDensity, and every other case goes through FromBaseUnit. For example, 2
    ''' $/kg at 1000 kg/m³ reads 2000 in $/m³, and it reads 2 / 2.2046 ≈ 0.9072 in $/lb without
    ''' consulting the density.
    ''' </summary>
    Public Overloads ReadOnly Property Value(ByVal unit As Unit) As Decimal
        Get
            If Me.mdecValueBaseUnit = Decimal.MaxValue OrElse unit Is Nothing Then
                Return Decimal.MaxValue
            ElseIf unit.UsesDensity AndAlso Me.mobjDensity.Value > 0 Then
                Return unit.FromBaseUnitDensity(Me.mdecValueBaseUnit, Me.mobjDensity)
            Else
                Return unit.FromBaseUnit(Me.mdecValueBaseUnit)
            End If
        End Get
    End Property

    Public Sub New(ByVal Value As Decimal, ByVal Density As Density)
        ' The shared unit fields are typed IUnit, hence the cast; a value given without a unit is
        ' taken as $/kg.
        Me.New(Value, Density, CType(Unit.DollarPerKilo, Unit))
    End Sub

    Public Sub New(ByVal Value As Decimal, ByVal Density As Density, ByVal Unit As Unit)
        ' The base constructor stores the value and unit first. The lines below replace the stored
        ' base figure only when the density conversion applies.
        MyBase.New(Value, Unit)
        mobjDensity = New Density(Density)
        ' Whatever the base constructor stored is kept for marker values, per-mass units and
        ' non-positive densities. Only a valid number in a volume unit with a positive density is
        ' reconverted through the density.
        If UnitUtil.IsValidNumber(Value) AndAlso Unit.UsesDensity AndAlso mobjDensity.Value > 0 Then
            mdecValueBaseUnit = Unit.ToBaseUnitDensity(Value, mobjDensity)
        End If
    End Sub

    Public Sub New(ByVal Copie As AbstractVolumeCost)
        ' Passing 0 keeps any real figure out of the conversion. The source's stored base figure
        ' is then copied straight across, along with its unit and density.
        Me.New(0, Copie.mobjDensity, CType(Copie.mobjCurrentUnit, Unit))
        Me.mdecValueBaseUnit = Copie.mdecValueBaseUnit
    End Sub

    Public Sub New(ByVal Base As AbstractVolumeCost, ByVal Proposed As AbstractVolumeCost)
        MyBase.New(Base, Proposed)
        ' AMeasure combines the figures. The density is built from both operands' densities by
        ' Density's own two-argument constructor.
        mobjDensity = New Density(Base.mobjDensity, Proposed.mobjDensity)
    End Sub

    Public MustInherit Class Unit
        Inherits AMeasure.Unit

        ''' <summary>
        ''' These are single shared instances, so units of this family can be compared by reference,
        ''' as the tests do with Assert.Same.
        ''' </summary>
        Public Shared DollarPerKilo As IUnit = New mDollarPerKilo
        Public Shared DollarPerPound As IUnit = New mDollarPerPound
        Public Shared DollarPerMetricTon As IUnit = New mDollarPerMetricTon
        Public Shared DollarPerShortTon As IUnit = New mDollarPerShortTon

        ''' <summary>
        ''' False for the per-mass units. Volume units set it, and Value applies the density only
        ''' when it is True.
        ''' </summary>
        Protected mboolUsesDensity As Boolean = False

        Public ReadOnly Property UsesDensity As Boolean
            Get
                Return mboolUsesDensity
            End Get
        End Property

        Public Overrides ReadOnly Property Grouping(ByVal Index As Integer) As IEnumerable(Of IUnit)
            Get
                ' Every index returns the full list, because this family forms a single group.
                Return Me.AllUnits
            End Get
        End Property

        Public Sub New(ByVal Symbol As String, ByVal Denotation As String)
            MyBase.New(Symbol, Denotation)
        End Sub

        ''' <summary>
        ''' Converts the stored $/kg figure into this unit with the density in kg/m³.
        ''' </summary>
        Public MustOverride Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
        Public MustOverride Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal

        ''' <summary>
        ''' Per-mass units: the $/kg figure divided by the unit's mass per kilogram (2.2046 lb, 0.001 t),
        ''' the density is ignored. The family's list is VolumeLiquidCost's.
        ''' </summary>
        Private MustInherit Class mMassCost
            Inherits Unit
            Private ReadOnly mdecDivisor As Decimal
            Private ReadOnly mSystem As enumMeasurementSystem

            Protected Sub New(ByVal Symbol As String, ByVal Denotation As String, ByVal Divisor As Decimal, ByVal System As enumMeasurementSystem)
                MyBase.New(Symbol, Denotation)
                mdecDivisor = Divisor
                mSystem = System
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return mSystem
                End Get
            End Property

            Public Overrides ReadOnly Property AllUnits As IEnumerable(Of IUnit)
                Get
                    ' The per-mass units report VolumeLiquidCost's list, so per-mass and
                    ' per-volume cost units form one family for lookups and for UnitsConverter's
                    ' family check.
                    Return VolumeLiquidCost.Unit.DollarPerCubicMetre.AllUnits
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' Any value that IsValidNumber rejects comes back as Decimal.MaxValue instead of
                ' being divided.
                If Not UnitUtil.IsValidNumber(Value) Then Return Decimal.MaxValue
                ' 1 $/kg reads 1 / 0.001 = 1000 $/t, and 1 / 0.001102311 ≈ 907.18 $/short ton.
                Return Value / mdecDivisor
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then Return Decimal.MaxValue
                ' This is the inverse of FromBaseUnit: 1000 $/t × 0.001 = 1 $/kg.
                Return Value * mdecDivisor
            End Function

            Public Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                ' Per-mass units need no density, so both density forms delegate to the plain
                ' conversions.
                Return FromBaseUnit(Value)
            End Function

            Public Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                Return ToBaseUnit(Value)
            End Function
        End Class

        Private Class mDollarPerKilo
            Inherits mMassCost
            Public Sub New()
                MyBase.New("$/kg", "DollarPerKilo", 1D, enumMeasurementSystem.Metric)
            End Sub
        End Class

        Private Class mDollarPerPound
            Inherits mMassCost
            Public Sub New()
                MyBase.New("$/lb", "DollarPerPound", 2.2046D, enumMeasurementSystem.Imperial)
            End Sub
        End Class

        Private Class mDollarPerMetricTon
            Inherits mMassCost
            Public Sub New()
                MyBase.New("$/t", "DollarPerMetricTon", 0.001D, enumMeasurementSystem.Metric)
            End Sub
        End Class

        Private Class mDollarPerShortTon
            Inherits mMassCost
            Public Sub New()
                MyBase.New("$/us t", "DollarPerShortTon", 0.001102311D, enumMeasurementSystem.Imperial)
            End Sub
        End Class
    End Class

End Class

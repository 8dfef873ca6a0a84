''' <summary>
''' Models a gas volumetric flow that keeps a molecular weight and a mole count beside the density
''' carried by AbstractVolumeFlow, so it can be expressed in normal cubic metres per hour.
''' Constructors either take these gas properties directly or derive the mole count from a mass or
''' volume flow, a density and a molar mass. Reading Value in an ordinary unit goes through the base
''' class. The molar Nm³/h unit instead computes its figure from the mole count alone, using the
''' ideal-gas constants in the nested Unit class. Decimal.MaxValue marks unknown values throughout,
''' and the nested Unit offers named unit lists through its indexed Grouping.
''' </summary>
Public Class VolumeFlowGas
    Inherits AbstractVolumeFlow

    Public Const Denotation As String = "Volumetric flow (gas)"

    Private mdecMolecularWeight As MolecularWeight
    ''' <summary>
    ''' Mole count used by the Nm³/h unit, or Decimal.MaxValue when unknown.
    ''' </summary>
    Private mdecNumberOfMoles As Decimal

    ''' <summary>
    ''' The getter hands out the stored instance itself, while the setter stores a new
    ''' MolecularWeight built from the assigned one.
    ''' </summary>
    Public Property MolecularWeight As MolecularWeight
        Get
            Return mdecMolecularWeight
        End Get
        Set(value As MolecularWeight)
            mdecMolecularWeight = New MolecularWeight(value)
        End Set
    End Property

    Public Property NumberOfMoles As Decimal
        Get
            Return mdecNumberOfMoles
        End Get
        Set(value As Decimal)
            mdecNumberOfMoles = value
        End Set
    End Property
    Public Shadows Property Value() As Decimal
        Get
            'retourner la valeur dans l'unité courante pour la propriété
            Dim currentUnit = TryCast(mobjCurrentUnit, AbstractVolumeFlow.Unit)
            If currentUnit IsNot Nothing Then
                ' Both branches read the flow through the unit-taking overload below, using the
                ' current unit.
                Return Me.Value(currentUnit)
            Else
                Return Me.Value(CType(mobjCurrentUnit, AbstractVolumeFlow.Unit))
            End If
        End Get

        Set(value As Decimal)
            'interpreter la valeur selon l'unité courante pour la propriété

            'Nécessairement en base units, on ne peut pas prendre en compte les propriétés du gaz
            'La valeur sera fonction des unités de densité, de masse molaire et du nombre de moles en base unit
            mdecValueBaseUnit = value

        End Set
    End Property

    Public Shadows ReadOnly Property Value(unit As AbstractVolumeFlow.Unit) As Decimal
        Get
            ' For the molar unit the stored base value is not used, and the result comes only from
            ' the mole count.
            If TypeOf unit Is VolumeFlowGas.Unit Then
                'if unit is molar, pass in the number of moles
                Return CDec(CType(unit, VolumeFlowGas.Unit).FromBaseUnitNumberOfMol(mdecNumberOfMoles))
            Else
                ' Other units convert the stored base value through the abstract volume flow.
                Return MyBase.Value(unit)

            End If
        End Get
    End Property

    Public Overrides ReadOnly Property GetBaseUnit() As AMeasure.Unit
        Get
            Return Unit.BaseUnit
        End Get
    End Property

    Public Sub New(ByVal Value As Decimal, Density As Density, M As MolecularWeight, n As Decimal)
        ' Without a unit the value is interpreted in AbstractVolumeFlow.Unit.KiloPerSecond.
        Me.New(Value, Density, M, n, AbstractVolumeFlow.Unit.KiloPerSecond)
    End Sub

    Public Sub New(ByVal Value As Decimal, Density As Density, M As MolecularWeight, n As Decimal, ByVal Unit As AbstractVolumeFlow.Unit)

        ' The MinValue and MaxValue sentinels are stored unchanged, so no conversion can alter or
        ' overflow them.
        If Value = Decimal.MinValue Then
            mdecValueBaseUnit = Decimal.MinValue
        ElseIf Value = Decimal.MaxValue Then
            mdecValueBaseUnit = Decimal.MaxValue
        Else
            If TypeOf Unit Is VolumeFlowGas.Unit Then
                ' For the molar unit the Value argument is ignored, and the base value is rebuilt
                ' from n and M through ToBaseUnitNumberOfMol.
                mdecValueBaseUnit = CType(Unit, VolumeFlowGas.Unit).ToBaseUnitNumberOfMol(Density, M, n)
            Else
                ' Ordinary units convert through the density-aware base conversion, which receives
                ' the density as passed.
                mdecValueBaseUnit = Unit.ToBaseUnitDensity(Value, Density)
            End If

        End If

        ' The current unit is assigned only after the conversion. Density and molecular weight are
        ' stored as new objects built from the arguments.
        Me.mobjCurrentUnit = Unit
        Me.mobjDensity = New Density(Density)
        Me.mdecMolecularWeight = New MolecularWeight(M)
        Me.mdecNumberOfMoles = n
    End Sub

    Public Sub New(CubicMeterFlow As Decimal, Density As Density, MolarMass As MolecularWeight, Unit As AbstractVolumeFlow.Unit)
        ' The base receives the volume flow multiplied by the density in kg/m³, together with the
        ' density, and the same product feeds the mole count below.
        MyBase.New(CubicMeterFlow * Density(GalviNor.Common.Units.Density.Unit.KiloPerCubicMeter), Density)

        Me.mdecMolecularWeight = New MolecularWeight(MolarMass)

        If GalviNor.Common.Units.UnitUtil.IsValidDenominator(MolarMass(GalviNor.Common.Units.MolecularWeight.Unit.GramPerMol)) Then
            ' Worked example: a flow of 10 with 2 kg/m³ and 25 g/mol gives 10 × 2 × 1000 / 25
            ' = 800 moles. A molar mass that is not a valid denominator leaves the mole count
            ' at the MaxValue sentinel.
            mdecNumberOfMoles = (CubicMeterFlow * Density(GalviNor.Common.Units.Density.Unit.KiloPerCubicMeter) * 1000D) / mdecMolecularWeight(GalviNor.Common.Units.MolecularWeight.Unit.GramPerMol)
        Else
            Me.mdecNumberOfMoles = Decimal.MaxValue
        End If
    End Sub

    Public Sub New(Copie As VolumeFlowGas)
        ' Reads the source in its own current unit and passes that unit back, so a molar-unit copy
        ' is rebuilt from the source's density, molecular weight and mole count.
        Me.New(Copie.Value(CType(Copie.mobjCurrentUnit, AbstractVolumeFlow.Unit)), Copie.Density, Copie.MolecularWeight, Copie.NumberOfMoles, CType(Copie.mobjCurrentUnit, AbstractVolumeFlow.Unit))
    End Sub

    Public Sub New()
        ' A parameterless flow starts with both gas properties unknown.
        Me.mdecMolecularWeight = New MolecularWeight(Decimal.MaxValue)
        Me.mdecNumberOfMoles = Decimal.MaxValue
    End Sub

    Public Sub New(Value As MassFlow, Density As Density, M As MolecularWeight, n As Decimal)
        MyBase.New(Value, Density)
        mdecMolecularWeight = New MolecularWeight(M)
        ' n is taken as given, not derived from the mass flow and the molar mass.
        mdecNumberOfMoles = n

    End Sub

    Public Sub New(Mass As MassFlow, Density As Density, MolarMass As MolecularWeight)
        MyBase.New(Mass, Density)

        Me.mdecMolecularWeight = New MolecularWeight(MolarMass)

        If UnitUtil.IsValidNumber(Mass) And UnitUtil.IsValidDenominator(MolarMass(GalviNor.Common.Units.MolecularWeight.Unit.GramPerMol)) Then
            ' kg/s × 1000 gives g/s, and dividing by g/mol gives moles, e.g. 0.5 kg/s at 20 g/mol
            ' gives 25.
            mdecNumberOfMoles = (Mass(MassFlow.Unit.KiloPerSecond) * 1000D) / mdecMolecularWeight(GalviNor.Common.Units.MolecularWeight.Unit.GramPerMol)
        Else
            ' An invalid mass or molar mass leaves the mole count at the sentinel.
            Me.mdecNumberOfMoles = Decimal.MaxValue
        End If
    End Sub

    Public Sub New(Base As VolumeFlowGas, Proposed As VolumeFlowGas)
        ' Neither gas property is set here, so the molecular weight stays Nothing and the mole
        ' count stays zero.
        MyBase.New(Base, Proposed)
    End Sub

    Public Overrides Function Clone() As Object
        Return New VolumeFlowGas(Me)
    End Function

    Public Shared Overloads Function Convert(value As Decimal, density As Density, molecularWeight As MolecularWeight, n As Decimal, from As AbstractVolumeFlow.Unit, [to] As AbstractVolumeFlow.Unit) As Decimal
        ' A missing unit or gas property yields the MaxValue sentinel.
        If from Is Nothing Or [to] Is Nothing Or density Is Nothing Or molecularWeight Is Nothing Then Return Decimal.MaxValue
        Dim flow As New VolumeFlowGas(value, density, molecularWeight, n, from)
        Return flow.Value([to])
    End Function

    Public Shared Overloads Function Convert(value As Double, from As IUnit, [to] As IUnit) As Double
        ' Both units must appear in the combined list from AllUnits, otherwise the call throws
        ' before any conversion.
        If Unit.BaseUnit.AllUnits.Contains(from) = False Or Unit.BaseUnit.AllUnits.Contains([to]) = False Then
            Throw New InvalidOperationException("Unit is not a volume")
        End If
        If Double.IsNaN(value) Then Return Double.NaN
        If from.Equals([to]) Then Return value

        ' The Double overload takes no gas properties, so a density of 1 kg/m³, a molecular weight
        ' built from 1 and one mole are passed to the Decimal overload.
        Return CDbl(Convert(New Decimal(value), New Density(Decimal.One, GalviNor.Common.Units.Density.Unit.KiloPerCubicMeter), New MolecularWeight(Decimal.One), Decimal.One, CType(from, AbstractVolumeFlow.Unit), CType([to], AbstractVolumeFlow.Unit)))

    End Function

    Public MustInherit Class Unit
        Inherits AbstractVolumeFlow.Unit

        ''' <summary>
        ''' These are the indexes accepted by Grouping, and a zero or negative index returns every
        ''' unit.
        ''' </summary>
        Public Const DEFAULT_UNITS_LIST_INDEX As Integer = 1
        Public Const COMPRESSED_AIR_UNITS_LIST_INDEX As Integer = 2
        Public Const COMPRESSOR_CAPACITY_UNITS_LIST_INDEX As Integer = 3


        Public Shared NormalCubicMetrePerHour As AbstractVolumeFlow.Unit = New mNormalCubicMetrePerHour
        ''' <summary>
        ''' NormalCubicMetrePerHour and BaseUnit are two distinct instances of the same unit class,
        ''' and only NormalCubicMetrePerHour appears in AllUnits.
        ''' </summary>
        Public Shared BaseUnit As Unit = New mNormalCubicMetrePerHour

        ''' <summary>
        ''' Together, R × T / P is the molar volume at normal conditions: 8.314472 × 273.15 / 101325
        ''' ≈ 0.022414 m³ per mole.
        ''' </summary>
        Private Const NORMAL_TEMPERATURE As Decimal = 273.15D 'K
        Private Const NORMAL_PRESSURE As Decimal = 101325D 'Pa = N/m2
        Private Const GAS_CONSTANT As Decimal = 8.314472D 'kJ/kmol·K
        ''' <summary>
        ''' Turns a per-second mole count into a per-hour volume.
        ''' </summary>
        Private Const SECOND_TO_HOUR As Decimal = 3600D
        ''' <summary>
        ''' Turns g/mol times moles into kilograms.
        ''' </summary>
        Private Const KILOGRAM_TO_GRAM As Decimal = 1000D

        Public MustOverride Function FromBaseUnitNumberOfMol(n As Decimal) As Object

        Public MustOverride Function ToBaseUnitNumberOfMol(Density As Density, M As MolecularWeight, n As Decimal) As Decimal

        Public Sub New(Symbol As String, Denotation As String)
            MyBase.New(Symbol, Denotation)
        End Sub

        Public Overrides ReadOnly Property AllUnits() As IEnumerable(Of IUnit)
            Get
                Dim units As New List(Of IUnit)
                ' A new list is built on each call, holding the inherited units followed by Nm³/h.
                units.AddRange(MyBase.AllUnits())
                units.Add(NormalCubicMetrePerHour)

                Return units
            End Get
        End Property

        Default Public Overrides ReadOnly Property Grouping(Index As Integer) As IEnumerable(Of IUnit)
            Get
                If Index <= 0 Then Return AllUnits

                Dim units As New List(Of IUnit)

                ' An index above 3 matches no case and returns an empty list.
                Select Case Index

                    Case DEFAULT_UNITS_LIST_INDEX
                        units.Add(AbstractVolumeFlow.Unit.CubicMetrePerSeconde)
                        units.Add(AbstractVolumeFlow.Unit.CubicMetrePerMinute)
                        units.Add(AbstractVolumeFlow.Unit.CubicMetrePerHour)
                        units.Add(NormalCubicMetrePerHour)
                        units.Add(AbstractVolumeFlow.Unit.cfm)
                    Case COMPRESSED_AIR_UNITS_LIST_INDEX
                        units.Add(AbstractVolumeFlow.Unit.CubicMetrePerSeconde)
                        units.Add(AbstractVolumeFlow.Unit.CubicMetrePerMinute)
                        units.Add(AbstractVolumeFlow.Unit.CubicMetrePerHour)
                        units.Add(NormalCubicMetrePerHour)
                        units.Add(AbstractVolumeFlow.Unit.cfm)
                        ' The compressed air list also carries the mass-flow units.
                        units.Add(AbstractVolumeFlow.Unit.KiloPerSecond)
                        units.Add(AbstractVolumeFlow.Unit.KiloPerMinute)
                        units.Add(AbstractVolumeFlow.Unit.PoundsPerSeconde)
                        units.Add(AbstractVolumeFlow.Unit.PoundsPerMinute)
                    ' The compressor capacity list leaves out Nm³/h.
                    Case COMPRESSOR_CAPACITY_UNITS_LIST_INDEX
                        units.Add(AbstractVolumeFlow.Unit.CubicMetrePerSeconde)
                        units.Add(AbstractVolumeFlow.Unit.CubicMetrePerMinute)
                        units.Add(AbstractVolumeFlow.Unit.CubicMetrePerHour)
                        units.Add(AbstractVolumeFlow.Unit.cfm)

                End Select

                Return units
            End Get
        End Property

        Protected Class mNormalCubicMetrePerHour
            Inherits Unit

            Public Sub New()
                MyBase.New("Nm³/h", "NormalCubicMetrePerHour")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnitNumberOfMol(n As Decimal) As Object
                ' An invalid count returns the sentinel, boxed as Object like the regular result.
                If UnitUtil.IsValidNumber(n) = False Then Return Decimal.MaxValue

                ' Moles per second × 3600 × molar volume, so n = 1 gives 1 × 3600 × 8.314472 ×
                ' 273.15 / 101325 ≈ 80.69 Nm³/h.
                Return (n * SECOND_TO_HOUR * GAS_CONSTANT * NORMAL_TEMPERATURE) / NORMAL_PRESSURE
            End Function

            Public Overrides Function ToBaseUnitNumberOfMol(Density As Density, M As MolecularWeight, n As Decimal) As Decimal
                ' An invalid density, molecular weight or mole count gives the sentinel.
                If UnitUtil.AreValidNumbers(Density, M) = False Then Return Decimal.MaxValue
                If UnitUtil.AreValidNumbers(n) = False Then Return Decimal.MaxValue

                ' n × M / 1000 gives kilograms: 800 moles at 25 g/mol give 20, which is the 10 × 2
                ' product the volume constructor used to find those 800 moles.
                Return (n * M(GalviNor.Common.Units.MolecularWeight.Unit.GramPerMol)) / KILOGRAM_TO_GRAM
            End Function

            'From the base unit to the unit represent by this instance. Example: From Meter to Foot
            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                ' The validity check keeps invalid values at the MaxValue sentinel.
                If UnitUtil.IsValidNumber(Value) = False Then Return Decimal.MaxValue

                'No conversion. Base unit and selected unit are the same
                Return Value
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If UnitUtil.IsValidNumber(Value) = False Then Return Decimal.MaxValue

                'No conversion. Base unit and selected unit are the same

                Return Value
            End Function

            ''' <summary>
            ''' Density is not needed here, since the base unit is this same unit.
            ''' </summary>
            Public Overrides Function FromBaseUnitDensity(Value As Decimal, Density As Density) As Decimal
                'No conversion. Base unit and selected unit are the same
                Return FromBaseUnit(Value)
            End Function

            Public Overrides Function ToBaseUnitDensity(Value As Decimal, Density As Density) As Decimal
                'No conversion. Base unit and selected unit are the same

                Return ToBaseUnit(Value)
            End Function
        End Class
    End Class

End Class

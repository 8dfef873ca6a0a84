''' <summary>
''' Energy Cost
''' </summary>
Public Class EnergyCost
    Implements ICloneable

    ''' <summary>
    ''' Shared display name for the quantity itself, separate from the per-unit Denotation strings
    ''' that CurrentUnitDenotation matches against.
    ''' </summary>
    Public Const Denotation As String = "Energy Cost"

#Region " Constructor "
    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New()
        ' Default cost of zero in $/GJ with a 0 kJ/kg HHV, chained through the (Value, HHV)
        ' overload, which also supplies the 1 kg/m³ density. Because $/GJ converts by identity,
        ' the stored base value is exactly 0.
        Me.New(0, New LatentHeat(0, LatentHeat.Unit.KiloJouleKilo))
    End Sub

    Public Sub New(ByVal Value As Decimal, ByVal Unit As EnergyCost.EnergyUnit)
        ' Passing Nothing for HHV and density makes the main constructor store the
        ' Decimal.MaxValue LatentHeat sentinel and a 1 kg/m³ density. Energy-only units such as
        ' $/GJ, $/kWh or $/Btu convert without either. A mass or volume unit given here converts
        ' against the sentinel HHV.
        Me.New(Value, Nothing, Unit, Nothing)
    End Sub

    Public Sub New(ByVal Value As Decimal, ByVal HHV As LatentHeat)
        ' The value is read as $/GJ, the base unit, so it is stored unchanged. The HHV only
        ' matters for later reads in mass or volume units, and density defaults to 1 kg/m³.
        Me.New(Value, HHV, EnergyCost.EnergyUnit.DollarPerGigaJoule, New Density(1, Units.Density.Unit.KiloPerCubicMeter))
    End Sub

    ''' <summary>
    ''' The other value constructors all end here. It builds its own HHV and density objects,
    ''' converts Value from Unit into the $/GJ base kept in mdecBaseUnitValue, and keeps Unit only
    ''' as the reporting unit. HHV and density must be in place before the conversion, because mass
    ''' and volume units multiply or divide by them.
    ''' </summary>
    Public Sub New(ByVal Value As Decimal, ByVal HHV As LatentHeat, ByVal Unit As EnergyCost.EnergyUnit, Optional ByVal Density As Density = Nothing)
        If Unit Is Nothing Then
            ' A missing unit is rejected at once, since there would be no conversion to base to
            ' perform.
            Throw New ArgumentNullException("Unit is nothing")
        End If
        ' With no density given, 1 kg/m³ is used. Volume units then scale a $/kg figure by 1 (per
        ' m³) or by 1/1000 (per litre) instead of by a measured density.
        If Density Is Nothing Then
            Density = New Units.Density(1, Units.Density.Unit.KiloPerCubicMeter)
        End If
        ' A new LatentHeat is built from the argument instead of keeping the caller's reference.
        ' With no HHV, a LatentHeat of Decimal.MaxValue marks "no heating value", and the
        ' mass-cost helpers hand it to the UnitUtil checks before multiplying or dividing by it.
        If Not HHV Is Nothing Then
            Me.mobjHHV = New LatentHeat(HHV)
        Else
            Me.mobjHHV = New LatentHeat(Decimal.MaxValue) 'Null
        End If
        ' Density is likewise held as a new object built from the argument or the default.
        Me.mobjDensity = New Density(Density)
        ' Decimal.MaxValue and its negative are sentinels and are stored without conversion.
        ' Sending them through a unit such as $/MJ would divide Decimal.MaxValue by 0.001 and
        ' raise an OverflowException. Kept raw, they stay recognisable to the Value readers and to
        ' IsValidNumber.
        If Value = Decimal.MaxValue Then
            Me.mdecBaseUnitValue = Value
        ElseIf Value = -Decimal.MaxValue Then
            Me.mdecBaseUnitValue = Value
        Else
            ' Ordinary values are converted to $/GJ with the HHV and density just stored. For
            ' example, 36 $/MWh becomes 36 / 3.6 = 10 $/GJ.
            Me.mdecBaseUnitValue = Unit.ToBaseUnit(Value, Me.mobjHHV, Me.mobjDensity)
        End If
        ' The current unit only decides what Value() and ToString report and what Equals compares.
        ' It never changes the stored base number.
        Me.mobjCurrentUnit = Unit
    End Sub

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New(ByVal Copie As EnergyCost)
        ' The copy gets its own Density and LatentHeat objects, built from the source's fields,
        ' instead of sharing the source's. The unit reference is shared, since units are the
        ' shared EnergyUnit instances.
        Me.mobjDensity = New Density(Copie.mobjDensity)
        Me.mobjHHV = New LatentHeat(Copie.mobjHHV)
        ' The base value is copied directly, so no conversion rounding happens and sentinels pass
        ' through unchanged.
        Me.mdecBaseUnitValue = Copie.mdecBaseUnitValue
        Me.mobjCurrentUnit = Copie.mobjCurrentUnit
    End Sub

    ''' <summary>
    ''' Clone
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        ' Clone is the copy constructor returned as Object, so callers cast the result back to
        ' EnergyCost.
        Return New EnergyCost(Me)
    End Function

#End Region

    ''' <summary>
    ''' Reads this cost in $/kg, which goes through the HHV. For example, 10 $/GJ with HHV 20000
    ''' kJ/kg gives 10 / 1,000,000 × 20000 = 0.2 $/kg. If Value returns the Decimal.MaxValue
    ''' sentinel, that sentinel is what the MassCost is built from.
    ''' </summary>
    Public Function ToMassCost() As MassCost
        Return New MassCost(Me.Value(EnergyCost.EnergyUnit.DollarPerKilo), MassCost.Unit.DollarPerKilo)
    End Function

    Public Overrides Function ToString() As String
        ' Text is the value in the current unit, then its symbol, then the density (empty when
        ' Density was set to Nothing) and the HHV in parentheses.
        Return Me.Value(Me.mobjCurrentUnit).ToString & " " & Me.mobjCurrentUnit.Symbol & "(@ density: " & If(Me.mobjDensity Is Nothing, "", Me.mobjDensity.ToString) & "HHV:" & Me.mobjHHV.ToString & ")"
    End Function

#Region " Possible Unit "

    ''' <summary>
    ''' Abstract unit of energy cost. Each concrete unit converts between its own scale and the $/GJ
    ''' base through FromBaseUnit and ToBaseUnit. Energy-only units ignore the HHV and density
    ''' arguments. Mass units (IsMass) go through a $/kg MassCost using the HHV, and volume units
    ''' (IsVolume) also scale by density in kg/m³.
    ''' </summary>
    Public MustInherit Class EnergyUnit
        Implements IUnit
        ''' <summary>
        ''' Literal symbol text. It is left empty for units whose symbol comes from the language
        ''' table through _SymbolIndex.
        ''' </summary>
        Protected mstrSymbol As String = ""
        Protected mstrDenotation As String = ""
        ''' <summary>
        ''' Extra decimal places offered for display. Every unit defined here is built without the
        ''' optional argument, so it stays 0.
        ''' </summary>
        Protected mintDecimalPrecisionBonus As Integer = 0
        ''' <summary>
        ''' These are integer keys, not text. They are passed as SymbolIndex to the base constructor
        ''' and resolved by Language.GetString whenever Symbol is read.
        ''' </summary>
        Protected Const STR_DOLLAR_PER_TON As Integer = 11041
        Protected Const STR_DOLLAR_PER_BARREL As Integer = 149

#Region " Shared "

        ''' <summary>
        ''' Each unit listed here exists as one shared instance. EnergyUnit does not override
        ''' Equals, so From.Equals(To), Lst.Contains and the IsNot test in Value all compare by
        ''' reference against these fields.
        ''' </summary>
        Public Shared DollarPerGigaJoule As EnergyUnit = New mGigaJoule
        Public Shared DollarPerMegaJoule As EnergyUnit = New mMegaJoule
        Public Shared DollarPerKiloJoule As EnergyUnit = New mKiloJoule
        Public Shared CentPerKiloJoule As EnergyUnit = New mCentKiloJoule
        Public Shared DollarPerCal As EnergyUnit = New mCal
        Public Shared CentPerCal As EnergyUnit = New mCentCal
        Public Shared DollarPerKiloCal As EnergyUnit = New mKiloCal
        Public Shared DollarPerJoule As EnergyUnit = New mJoule

        ''' <summary>
        ''' Mass-based units: their conversions need a heating value to get between $/GJ and $/kg.
        ''' </summary>
        Public Shared DollarPerKilo As EnergyUnit = New mKilo
        Public Shared DollarPerTon As EnergyUnit = New mTon
        Public Shared DollarPerShortTon As EnergyUnit = New mShortTon
        Public Shared DollarPerPound As EnergyUnit = New mPound
        Public Shared DollarPerKiloPound As EnergyUnit = New mKiloPound
        Public Shared DollarPerMMBtu As EnergyUnit = New mMMBTU

        Public Shared DollarPerBtu As EnergyUnit = New mBtu
        Public Shared CentPerBtu As EnergyUnit = New mCentBtu

        ''' <summary>
        ''' Volume-based units: on top of the HHV step, they multiply or divide by the stored
        ''' density in kg/m³.
        ''' </summary>
        Public Shared DollarPerLitre As EnergyUnit = New mLitre
        Public Shared DollarPerBarrel As EnergyUnit = New mBarrel

        Public Shared DollarPerCubicMetre As EnergyUnit = New mCubicMetre

        ''' <summary>
        ''' Electricity units are pure energy conversions and ignore HHV and density.
        ''' </summary>
        Public Shared DollarPerKiloWattHour As EnergyUnit = New mKiloWattHour
        Public Shared DollarPerMegaWattHour As EnergyUnit = New mMegaWattHour
        Public Shared DollarPerCubicFeet As EnergyUnit = New mCubicFeet
        Public Shared DollarPerUSGallon As EnergyUnit = New mUSGallon
        Public Shared DollarPerImpGallon As EnergyUnit = New mImpGallon
        Public Shared CentPerKiloWattHour As EnergyUnit = New mCent

        Friend Const KILOGRAM_TO_POUND As Decimal = 2.2046D
        ''' <summary>
        ''' Multiplier from $/GJ to $/MMBtu: 10 $/GJ × 1.05506 = 10.5506 $/MMBtu. The other
        ''' *_TO_GIGAJOULE factors work the same way, multiplied in FromBaseUnit and divided in
        ''' ToBaseUnit.
        ''' </summary>
        Friend Const MMBTU_TO_GIGAJOULE As Decimal = 1.05506D
        Friend Const MEGAJOULE_TO_GIGAJOULE As Decimal = 0.001D
        Friend Const KILOJOULE_TO_GIGAJOULE As Decimal = 0.000001D
        Friend Const JOULE_TO_GIGAJOULE As Decimal = 0.000000001D
        Friend Const CALORIE_TO_GIGAJOULE As Decimal = 0.000000004184D
        Friend Const KILOCALORIE_TO_GIGAJOULE As Decimal = 0.000004184D
        Friend Const BTU_TO_GIGAJOULE As Decimal = 0.00000105506D
        Friend Const LITRE_PER_CUBIC_METRE As Decimal = 1000D
        Friend Const KILOWATTHOUR_TO_GIGAJOULE As Decimal = 0.0036D
        Friend Const MEGAWATTHOUR_TO_GIGAJOULE As Decimal = 3.6D
        ''' <summary>
        ''' A $/m³ cost is divided by this factor to give $/ft³, and a $/ft³ cost is multiplied by
        ''' it to return to $/m³. The two gallon factors below are used the same way.
        ''' </summary>
        Friend Const CUBICMETRE_TO_CUBICFEET As Decimal = 35.3147D
        Friend Const CUBICMETRE_TO_USGALLON As Decimal = 264.17D
        Friend Const CUBICMETRE_TO_IMPGALLON As Decimal = 219.969D
        ''' <summary>
        ''' Used by the ¢/kWh unit as its whole factor from $/GJ: 10 $/GJ × 0.36 = 3.6 ¢/kWh, the
        ''' same as 10 × 0.0036 $/kWh × 100.
        ''' </summary>
        Friend Const DOLLAR_TO_CENT As Decimal = 0.36D

        ''' <summary>
        ''' A nonzero value means Symbol is fetched from the language table; zero keeps the literal
        ''' mstrSymbol.
        ''' </summary>
        <CLSCompliant(False)> Protected _SymbolIndex As Integer = 0
        ''' <summary>
        ''' Constructor for units with a fixed symbol string.
        ''' </summary>
        Protected Sub New(ByVal Symbol As String, ByVal Denotation As String, Optional ByVal DecimalPrecision As Integer = 0)
            Me.mstrSymbol = Symbol
            Me.mstrDenotation = Denotation
            Me.mintDecimalPrecisionBonus = DecimalPrecision
        End Sub
        ''' <summary>
        ''' Constructor for units with a localised symbol: the literal symbol is cleared and only
        ''' the index is kept.
        ''' </summary>
        Protected Sub New(ByVal SymbolIndex As Integer, ByVal Denotation As String, Optional ByVal DecimalPrecision As Integer = 0)
            Me.mstrSymbol = ""
            Me._SymbolIndex = SymbolIndex
            Me.mstrDenotation = Denotation
            Me.mintDecimalPrecisionBonus = DecimalPrecision
        End Sub

#End Region

        ''' <summary>
        ''' Fixed name that CurrentUnitDenotation matches without regard to case. Unlike Symbol, it
        ''' never depends on the selected language.
        ''' </summary>
        Public ReadOnly Property Denotation() As String Implements IUnit.Denotation
            Get
                Return Me.mstrDenotation
            End Get
        End Property

        REM Symbol
        Public ReadOnly Property Symbol() As String Implements IUnit.Symbol
            Get
                ' A localised symbol follows LanguageSelection.Current at each read. Symbol-based
                ' lookups (FindUnitSymbol, SymbolToUnit, CurrentUnitSymbol and EnergyCost.Equals)
                ' therefore match against the text of the language active at that moment.
                If Me._SymbolIndex <> 0 Then Return Language.GetString(Me._SymbolIndex, LanguageSelection.Current)
                Return Me.mstrSymbol
            End Get
        End Property

        Public Overrides Function ToString() As String
            ' Returning the symbol lets UI lists that hold unit objects, such as the WPF combo
            ' filler, show them by symbol.
            Return Me.Symbol
        End Function

        Public ReadOnly Property DecimalPrecisionBonus() As Integer
            Get
                Return Me.mintDecimalPrecisionBonus
            End Get
        End Property

        ''' <summary>
        ''' Builds a new list on each call holding all 25 shared units. The order decides which unit
        ''' is found first in the lookup loops. It is also the order of the "all units" group, where
        ''' $/bbl comes first and so becomes the default combo selection.
        ''' </summary>
        Public Shared Function AllUnitsFunction() As IEnumerable(Of IUnit)
            Return New List(Of IUnit) From {DollarPerBarrel, DollarPerBtu, CentPerBtu, DollarPerCal, CentPerCal, DollarPerCubicMetre, DollarPerGigaJoule, DollarPerJoule, DollarPerKilo, _
                                            DollarPerKiloCal, CentPerKiloJoule, DollarPerKiloJoule, DollarPerKiloPound, DollarPerKiloWattHour, CentPerKiloWattHour, DollarPerLitre, DollarPerMMBtu, DollarPerMegaJoule, _
                                            DollarPerMegaWattHour, DollarPerPound, DollarPerTon, DollarPerShortTon, DollarPerCubicFeet, DollarPerUSGallon, DollarPerImpGallon}
        End Function

        ''' <summary>
        ''' Returns a subset of units chosen by index. Zero, negatives and unlisted numbers give
        ''' every unit. Every branch yields a List(Of EnergyUnit), which FeedUnitsToComboBox relies
        ''' on when it casts the result. The first unit of each list becomes the default combo
        ''' selection: $/GJ for groups 1 and 2, and $/kWh for groups 3 and 4. Contents come from
        ''' shared fields, so any instance gives the same lists.
        ''' </summary>
        Default Public ReadOnly Property Grouping(ByVal Index As Integer) As IEnumerable(Of EnergyCost.EnergyUnit)
            Get
                If Index <= 0 Then
                    ' Non-positive indexes return the full list at once. ToList makes a new List,
                    ' so callers may change it freely.
                    Return Me.AllUnits.Cast(Of EnergyCost.EnergyUnit)().ToList()
                End If
                Dim oLst As List(Of EnergyCost.EnergyUnit)
                Select Case Index
                    Case 1 'Mass cost
                        oLst = New List(Of EnergyCost.EnergyUnit) From {DollarPerGigaJoule, DollarPerKilo, DollarPerTon, DollarPerPound, DollarPerKiloPound, DollarPerMMBtu, DollarPerLitre, _
                                                                                            DollarPerBarrel, DollarPerCubicMetre}
                    Case 2 '"Solid"
                        oLst = New List(Of EnergyCost.EnergyUnit) From {DollarPerGigaJoule, DollarPerKilo, DollarPerTon, DollarPerPound, DollarPerKiloPound, DollarPerMMBtu}
                    Case 3 '"Heat & Steam generation"
                        oLst = New List(Of EnergyCost.EnergyUnit) From {DollarPerKiloWattHour, CentPerKiloWattHour, DollarPerGigaJoule}
                    Case 4 '"Power generation"
                        oLst = New List(Of EnergyCost.EnergyUnit) From {DollarPerKiloWattHour, CentPerKiloWattHour, DollarPerMegaWattHour, DollarPerGigaJoule, DollarPerMegaJoule, DollarPerMMBtu}
                    Case Else
                        oLst = Me.AllUnits.Cast(Of EnergyCost.EnergyUnit)().ToList()
                End Select
                Return oLst
            End Get
        End Property

        ''' <summary>
        ''' Overridable source for Grouping and FindUnitSymbol; by default it gives the same 25
        ''' units as AllUnitsFunction.
        ''' </summary>
        Public Overridable ReadOnly Property AllUnits() As IEnumerable(Of IUnit) Implements IUnit.AllUnits
            Get
                Return AllUnitsFunction()
            End Get
        End Property

        ''' <summary>
        ''' Matches the current-language symbol exactly, case included, and returns the first hit in
        ''' AllUnits order. Returns Nothing when no symbol matches.
        ''' </summary>
        Public Function FindUnitSymbol(ByVal Symbol As String) As IUnit
            For Each Unit As IUnit In Me.AllUnits
                If Unit.Symbol.Equals(Symbol) Then
                    Return Unit
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Each concrete unit states its measurement system, whether it needs a heating value
        ''' (IsMass) and whether it also needs a density (IsVolume). Every volume unit also reports
        ''' IsMass True, so the Convert overloads that reject mass units reject volume units too.
        ''' </summary>
        Public MustOverride ReadOnly Property MeasurementSystem() As enumMeasurementSystem Implements IUnit.MeasurementSystem
        Public MustOverride ReadOnly Property IsMass() As Boolean
        Public MustOverride ReadOnly Property IsVolume() As Boolean
        ''' <summary>
        ''' FromBaseUnit takes a $/GJ value to this unit and ToBaseUnit is its inverse. Both receive
        ''' the owner's HHV and density even when the unit ignores them.
        ''' </summary>
        Public MustOverride Function FromBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
        Public MustOverride Function ToBaseUnit(ByVal Value As Decimal, ByVal LatentHeat As LatentHeat, Optional Density As Density = Nothing) As Decimal

        ''' <summary>
        ''' The base unit: both conversions return the value unchanged, so $/GJ figures are stored
        ''' exactly as given.
        ''' </summary>
        Protected Class mGigaJoule : Inherits EnergyUnit
            Public Sub New()
                MyBase.New("$/GJ", "DollarPerGigaJoule")
            End Sub
            ''' <summary>
            ''' False tells Value and the Convert overloads that this unit needs no HHV.
            ''' </summary>
            Public Overrides ReadOnly Property IsMass() As Boolean
                Get
                    Return False
                End Get
            End Property

            Public Overrides ReadOnly Property IsVolume() As Boolean
                Get
                    Return False
                End Get
            End Property

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                Return Value
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                Return Value
            End Function
        End Class
        Protected Class mMegaJoule : Inherits EnergyUnit
            Public Sub New()
                MyBase.New("$/MJ", "DollarPerMegaJoule")
            End Sub
            Public Overrides ReadOnly Property IsMass() As Boolean
                Get
                    Return False
                End Get
            End Property

            Public Overrides ReadOnly Property IsVolume() As Boolean
                Get
                    Return False
                End Get
            End Property

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                ' A gigajoule is 1000 MJ, so the price per MJ is a thousandth: 10 $/GJ gives 0.01
                ' $/MJ, and ToBaseUnit's 0.01 / 0.001 gives 10 back.
                Return Value * MEGAJOULE_TO_GIGAJOULE
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                Return Value / MEGAJOULE_TO_GIGAJOULE
            End Function
        End Class
        Protected Class mKiloJoule : Inherits EnergyUnit
            Public Sub New()
                MyBase.New("$/kJ", "DollarPerKiloJoule")
            End Sub
            Public Overrides ReadOnly Property IsMass() As Boolean
                Get
                    Return False
                End Get
            End Property

            Public Overrides ReadOnly Property IsVolume() As Boolean
                Get
                    Return False
                End Get
            End Property

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                ' 10 $/GJ × 0.000001 = 0.00001 $/kJ; ToBaseUnit divides by the same factor.
                Return Value * KILOJOULE_TO_GIGAJOULE
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                Return Value / KILOJOULE_TO_GIGAJOULE
            End Function
        End Class
        Protected Class mCentKiloJoule : Inherits EnergyUnit
            Public Sub New()
                MyBase.New("¢/kJ", "CentPerKiloJoule")
            End Sub
            Public Overrides ReadOnly Property IsMass() As Boolean
                Get
                    Return False
                End Get
            End Property

            Public Overrides ReadOnly Property IsVolume() As Boolean
                Get
                    Return False
                End Get
            End Property
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                ' Cents are 100 to the dollar, so the $/kJ figure is scaled by 100: 10 $/GJ gives
                ' 0.001 ¢/kJ. ToBaseUnit divides both factors back out.
                Return Value * KILOJOULE_TO_GIGAJOULE * 100D
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                Return Value / KILOJOULE_TO_GIGAJOULE / 100D
            End Function
        End Class

        REM Calorie
        Protected Class mJoule : Inherits EnergyUnit
            Public Sub New()
                MyBase.New("$/J", "DollarPerJoule")
            End Sub
            Public Overrides ReadOnly Property IsMass() As Boolean
                Get
                    Return False
                End Get
            End Property

            Public Overrides ReadOnly Property IsVolume() As Boolean
                Get
                    Return False
                End Get
            End Property

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                ' 10 $/GJ × 0.000000001 = 0.00000001 $/J. Decimal holds these small factors
                ' exactly, so ordinary prices convert without binary rounding.
                Return Value * JOULE_TO_GIGAJOULE
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                Return Value / JOULE_TO_GIGAJOULE
            End Function
        End Class
        Protected Class mCal : Inherits EnergyUnit
            Public Sub New()
                MyBase.New("$/cal", "DollarPerCalorie")
            End Sub
            Public Overrides ReadOnly Property IsMass() As Boolean
                Get
                    Return False
                End Get
            End Property

            Public Overrides ReadOnly Property IsVolume() As Boolean
                Get
                    Return False
                End Get
            End Property

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                ' 10 $/GJ × 0.000000004184 = 0.00000004184 $/cal.
                Return Value * CALORIE_TO_GIGAJOULE
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                Return Value / CALORIE_TO_GIGAJOULE
            End Function
        End Class
        Protected Class mCentCal : Inherits EnergyUnit
            Public Sub New()
                MyBase.New("¢/cal", "CentPerCal")
            End Sub
            Public Overrides ReadOnly Property IsMass() As Boolean
                Get
                    Return False
                End Get
            End Property

            Public Overrides ReadOnly Property IsVolume() As Boolean
                Get
                    Return False
                End Get
            End Property

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                ' As with ¢/kJ, the $/cal figure is multiplied by 100: 10 $/GJ gives 0.000004184
                ' ¢/cal.
                Return Value * CALORIE_TO_GIGAJOULE * 100D
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                Return Value / CALORIE_TO_GIGAJOULE / 100D
            End Function
        End Class
        Protected Class mKiloCal : Inherits EnergyUnit
            Public Sub New()
                MyBase.New("$/kCal", "DollarPerKiloCalorie")
            End Sub

            Public Overrides ReadOnly Property IsMass() As Boolean
                Get
                    Return False
                End Get
            End Property

            Public Overrides ReadOnly Property IsVolume() As Boolean
                Get
                    Return False
                End Get
            End Property

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                ' 10 $/GJ × 0.000004184 = 0.00004184 $/kCal.
                Return Value * KILOCALORIE_TO_GIGAJOULE
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                Return Value / KILOCALORIE_TO_GIGAJOULE
            End Function
        End Class

        REM BTU
        Protected Class mBtu : Inherits EnergyUnit
            Public Sub New()
                MyBase.New("$/Btu", "DollarPerBtu")
            End Sub
            Public Overrides ReadOnly Property IsMass() As Boolean
                Get
                    Return False
                End Get
            End Property

            Public Overrides ReadOnly Property IsVolume() As Boolean
                Get
                    Return False
                End Get
            End Property
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                ' 10 $/GJ × 0.00000105506 = 0.0000105506 $/Btu.
                Return Value * BTU_TO_GIGAJOULE
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                Return Value / BTU_TO_GIGAJOULE
            End Function
        End Class
        Protected Class mCentBtu : Inherits EnergyUnit
            Public Sub New()
                MyBase.New("¢/Btu", "CentPerBtu")
            End Sub
            Public Overrides ReadOnly Property IsMass() As Boolean
                Get
                    Return False
                End Get
            End Property

            Public Overrides ReadOnly Property IsVolume() As Boolean
                Get
                    Return False
                End Get
            End Property
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                ' The $/Btu figure times 100: 10 $/GJ gives 0.00105506 ¢/Btu.
                Return Value * BTU_TO_GIGAJOULE * 100D
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                Return Value / BTU_TO_GIGAJOULE / 100D
            End Function
        End Class
        Protected Class mMMBTU : Inherits EnergyUnit
            Public Sub New()
                MyBase.New("$/MMBtu", "DollarPerMMBTU")
            End Sub
            Public Overrides ReadOnly Property IsMass() As Boolean
                Get
                    Return False
                End Get
            End Property

            Public Overrides ReadOnly Property IsVolume() As Boolean
                Get
                    Return False
                End Get
            End Property
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                Return Value * MMBTU_TO_GIGAJOULE
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                ' Inverse of the $/MMBtu factor: 10.5506 / 1.05506 = 10 $/GJ.
                Return Value / MMBTU_TO_GIGAJOULE
            End Function
        End Class

        REM Kilo-watt-hour
        Protected Class mKiloWattHour : Inherits EnergyUnit
            Public Sub New()
                MyBase.New("$/kWh", "DollarPerKiloWattHour")
            End Sub
            Public Overrides ReadOnly Property IsMass() As Boolean
                Get
                    Return False
                End Get
            End Property

            Public Overrides ReadOnly Property IsVolume() As Boolean
                Get
                    Return False
                End Get
            End Property
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                ' 10 $/GJ × 0.0036 = 0.036 $/kWh, and 0.036 / 0.0036 = 10. This unit is also the
                ' one Value exempts from its HHV test.
                Return Value * KILOWATTHOUR_TO_GIGAJOULE
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                Return Value / KILOWATTHOUR_TO_GIGAJOULE
            End Function
        End Class
        Protected Class mCent : Inherits EnergyUnit
            Public Sub New()
                MyBase.New("¢/kWh", "CentPerKiloWattHour")
            End Sub
            Public Overrides ReadOnly Property IsMass() As Boolean
                Get
                    Return False
                End Get
            End Property

            Public Overrides ReadOnly Property IsVolume() As Boolean
                Get
                    Return False
                End Get
            End Property
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                ' ¢/kWh uses the single 0.36 factor: 10 $/GJ gives 3.6 ¢/kWh, and 3.6 / 0.36 = 10
                ' $/GJ.
                Return Value * DOLLAR_TO_CENT
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                Return Value / DOLLAR_TO_CENT
            End Function
        End Class
        Protected Class mMegaWattHour : Inherits EnergyUnit
            Public Sub New()
                MyBase.New("$/MWh", "DollarPerMegaWattHour")
            End Sub
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                ' 10 $/GJ × 3.6 = 36 $/MWh; ToBaseUnit further down divides by 3.6.
                Return Value * MEGAWATTHOUR_TO_GIGAJOULE
            End Function
            Public Overrides ReadOnly Property IsMass() As Boolean
                Get
                    Return False
                End Get
            End Property

            Public Overrides ReadOnly Property IsVolume() As Boolean
                Get
                    Return False
                End Get
            End Property
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal, ByVal LatentHeat As LatentHeat, Optional Density As Density = Nothing) As Decimal
                Return Value / MEGAWATTHOUR_TO_GIGAJOULE
            End Function
        End Class

        ''' <summary>
        ''' Reference mass unit. FromBaseUnit runs FromBaseUnitToMassCost and reads the MassCost in
        ''' $/kg. ToBaseUnit wraps the number as a $/kg MassCost and divides out the HHV. The other
        ''' mass units follow the same route with a different MassCost unit.
        ''' </summary>
        Protected Class mKilo : Inherits EnergyUnit
            Public Sub New()
                MyBase.New("$/kg", "DollarPerKilogram")
            End Sub
            ''' <summary>
            ''' True tells Value and the Convert overloads that a usable HHV is needed.
            ''' </summary>
            Public Overrides ReadOnly Property IsMass() As Boolean
                Get
                    Return True
                End Get
            End Property

            Public Overrides ReadOnly Property IsVolume() As Boolean
                Get
                    Return False
                End Get
            End Property
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                ' With HHV 20000 kJ/kg, 10 $/GJ becomes 0.2 $/kg, and ToBaseUnit turns 0.2 $/kg
                ' back into 10 $/GJ.
                Return EnergyCost.FromBaseUnitToMassCost(Value, HHV)(MassCost.Unit.DollarPerKilo)
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                Return EnergyCost.FromMassCostToBaseUnit(New MassCost(Value, MassCost.Unit.DollarPerKilo), HHV)
            End Function
        End Class
        Protected Class mTon : Inherits EnergyUnit
            Public Sub New()
                ' The symbol comes from the language table through STR_DOLLAR_PER_TON.
                MyBase.New(STR_DOLLAR_PER_TON, "DollarPerTon")
            End Sub
            Public Overrides ReadOnly Property IsMass() As Boolean
                Get
                    Return True
                End Get
            End Property

            Public Overrides ReadOnly Property IsVolume() As Boolean
                Get
                    Return False
                End Get
            End Property
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                ' Same route as $/kg, but the MassCost is read and built in DollarPerMetricTon, so
                ' MassCost does the per-kilogram to per-tonne scaling.
                Return EnergyCost.FromBaseUnitToMassCost(Value, HHV)(MassCost.Unit.DollarPerMetricTon)
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                Return EnergyCost.FromMassCostToBaseUnit(New MassCost(Value, MassCost.Unit.DollarPerMetricTon), HHV)
            End Function
        End Class
        Protected Class mShortTon : Inherits EnergyUnit
            Public Sub New()
                MyBase.New("$/us t", "DollarPerShortTon")
            End Sub
            Public Overrides ReadOnly Property IsMass() As Boolean
                Get
                    Return True
                End Get
            End Property

            Public Overrides ReadOnly Property IsVolume() As Boolean
                Get
                    Return False
                End Get
            End Property
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                ' Short-ton figures also go through MassCost, in DollarPerShortTon.
                Return EnergyCost.FromBaseUnitToMassCost(Value, HHV)(MassCost.Unit.DollarPerShortTon)
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                Return EnergyCost.FromMassCostToBaseUnit(New MassCost(Value, MassCost.Unit.DollarPerShortTon), HHV)
            End Function
        End Class
        Protected Class mCubicMeter : Inherits EnergyUnit
            Public Sub New()
                MyBase.New("$/m³", "DollarPerCubicMeter")
            End Sub
            Public Overrides ReadOnly Property IsMass() As Boolean
                Get
                    Return True
                End Get
            End Property

            Public Overrides ReadOnly Property IsVolume() As Boolean
                Get
                    Return False
                End Get
            End Property
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                ' This conversion ignores Density: the result is the $/kg figure obtained through
                ' the HHV.
                Return EnergyCost.FromBaseUnitToMassCost(Value, HHV)(MassCost.Unit.DollarPerCubicMeter)
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                Return EnergyCost.FromMassCostToBaseUnit(New MassCost(Value, MassCost.Unit.DollarPerCubicMeter), HHV)
            End Function
        End Class
        Protected Class mPound : Inherits EnergyUnit
            Public Sub New()
                MyBase.New("$/lb", "DollarPerPound")
            End Sub
            Public Overrides ReadOnly Property IsMass() As Boolean
                Get
                    Return True
                End Get
            End Property

            Public Overrides ReadOnly Property IsVolume() As Boolean
                Get
                    Return False
                End Get
            End Property
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                ' $/lb figures go through MassCost's DollarPerPound unit, with MassCost doing the
                ' mass scaling.
                Return EnergyCost.FromBaseUnitToMassCost(Value, HHV)(MassCost.Unit.DollarPerPound)
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                Return EnergyCost.FromMassCostToBaseUnit(New MassCost(Value, MassCost.Unit.DollarPerPound), HHV)
            End Function
        End Class
        Protected Class mKiloPound : Inherits EnergyUnit
            Public Sub New()
                MyBase.New("$/klb", "DollarPerKiloPound")
            End Sub
            Public Overrides ReadOnly Property IsMass() As Boolean
                Get
                    Return True
                End Get
            End Property

            Public Overrides ReadOnly Property IsVolume() As Boolean
                Get
                    Return False
                End Get
            End Property
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                ' $/klb figures go through MassCost's DollarPerKiloPound unit.
                Return EnergyCost.FromBaseUnitToMassCost(Value, HHV)(MassCost.Unit.DollarPerKiloPound)
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                Return EnergyCost.FromMassCostToBaseUnit(New MassCost(Value, MassCost.Unit.DollarPerKiloPound), HHV)
            End Function
        End Class
        ''' <summary>
        ''' Per-cubic-metre cost: the $/kg figure multiplied by the density in kg/m³.
        ''' </summary>
        Protected Class mCubicMetre : Inherits EnergyUnit
            Public Sub New()
                MyBase.New("$/m³", "DollarPerCubicMetre")
            End Sub
            Public Overrides ReadOnly Property IsMass() As Boolean
                Get
                    Return True
                End Get
            End Property

            ''' <summary>
            ''' IsVolume True makes the Convert overloads that take no density refuse this unit.
            ''' </summary>
            Public Overrides ReadOnly Property IsVolume() As Boolean
                Get
                    Return True
                End Get
            End Property
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                ' With no density, the $/kg number is returned as is, as if the density were 1
                ' kg/m³. The constructors always store a density, but the Density property can be
                ' set to Nothing, which leads here.
                If Density Is Nothing Then
                    Return EnergyCost.FromBaseUnitToMassCost(Value, HHV)(MassCost.Unit.DollarPerKilo)
                End If
                ' Example: 10 $/GJ with HHV 20000 kJ/kg and 800 kg/m³ gives 0.2 $/kg × 800 = 160
                ' $/m³. The bare name Density means the parameter here, so the enum is written as
                ' Units.Density.Unit.
                Return EnergyCost.FromBaseUnitToMassCost(Value, HHV)(MassCost.Unit.DollarPerKilo) * Density(Units.Density.Unit.KiloPerCubicMeter)
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                ' The $/m³ input is first treated as a $/kg figure for the HHV step and is divided
                ' by the density afterwards.
                Dim MC As New MassCost(Value, MassCost.Unit.DollarPerKilo)
                If Density Is Nothing Then
                    Return EnergyCost.FromMassCostToBaseUnit(MC, HHV)
                Else
                    Dim decBase As Decimal = EnergyCost.FromMassCostToBaseUnit(MC, HHV)
                    ' A zero density would make Decimal division throw DivideByZeroException, so
                    ' the unscaled base value is returned instead. An invalid base, such as one
                    ' from an unusable HHV, is also returned unchanged.
                    If Density(Units.Density.Unit.KiloPerCubicMeter) = 0 OrElse UnitUtil.IsValidNumber(decBase) = False Then
                        Return decBase
                    End If
                    ' Reverse of the example: 160 / 20000 × 1,000,000 = 8000, then 8000 / 800 = 10
                    ' $/GJ.
                    Return decBase / Density(Units.Density.Unit.KiloPerCubicMeter)
                End If
            End Function
        End Class
        Protected Class mLitre : Inherits EnergyUnit
            Public Sub New()
                MyBase.New("$/l", "DollarPerLitre")
            End Sub
            Public Overrides ReadOnly Property IsMass() As Boolean
                Get
                    Return True
                End Get
            End Property

            Public Overrides ReadOnly Property IsVolume() As Boolean
                Get
                    Return True
                End Get
            End Property
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                If Density Is Nothing Then
                    Return EnergyCost.FromBaseUnitToMassCost(Value, HHV)(MassCost.Unit.DollarPerKilo)
                End If
                Dim MD As Decimal = EnergyCost.FromBaseUnitToMassCost(Value, HHV)(MassCost.Unit.DollarPerKilo)
                ' If either the $/kg figure or the density fails UnitUtil.AreValidNumbers, the
                ' Decimal.MaxValue sentinel is returned. Multiplying a sentinel by a density such
                ' as 800 would overflow Decimal.
                If UnitUtil.AreValidNumbers({MD, Density(Units.Density.Unit.KiloPerCubicMeter)}) = False Then
                    Return Decimal.MaxValue
                End If
                ' A cubic metre is 1000 litres, so the per-m³ cost is divided by 1000: 0.2 $/kg ×
                ' 800 / 1000 = 0.16 $/l.
                Return MD * Density(Units.Density.Unit.KiloPerCubicMeter) / 1000D
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                Dim MC As New MassCost(Value, Units.MassCost.Unit.DollarPerKilo)
                ' An input that UnitUtil rejects as a MassCost returns the sentinel before any
                ' division.
                If UnitUtil.IsValidNumber(MC) = False Then Return Decimal.MaxValue
                If Density Is Nothing Then
                    Return EnergyCost.FromMassCostToBaseUnit(MC, HHV)
                Else
                    Dim decBase As Decimal = EnergyCost.FromMassCostToBaseUnit(MC, HHV)
                    ' A zero density or an invalid base returns the base unscaled, which avoids a
                    ' division by zero.
                    If UnitUtil.IsValidNumber(decBase) = False OrElse Density(Units.Density.Unit.KiloPerCubicMeter) = 0 Then Return decBase
                    ' Reverse: 0.16 / 20000 × 1,000,000 = 8, then 8 × 1000 / 800 = 10 $/GJ.
                    Return decBase * 1000D / Density(Units.Density.Unit.KiloPerCubicMeter)
                End If
            End Function
        End Class
        Protected Class mBarrel : Inherits EnergyUnit
            Public Sub New()
                ' The symbol comes from the language table through STR_DOLLAR_PER_BARREL.
                MyBase.New(STR_DOLLAR_PER_BARREL, "DollarPerBarrel")
            End Sub
            Public Overrides ReadOnly Property IsMass() As Boolean
                Get
                    Return True
                End Get
            End Property

            Public Overrides ReadOnly Property IsVolume() As Boolean
                Get
                    Return True
                End Get
            End Property
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                If Density Is Nothing Then
                    Return EnergyCost.FromBaseUnitToMassCost(Value, HHV)(MassCost.Unit.DollarPerKilo)
                End If
                ' The MassCost is checked as a whole before its $/kg figure is scaled, so an
                ' invalid amount yields the sentinel instead of being multiplied.
                If UnitUtil.IsValidNumber(EnergyCost.FromBaseUnitToMassCost(Value, HHV)) = False Then Return Decimal.MaxValue
                ' The per-m³ cost is multiplied by 158.987 / 1000. For example, 0.2 $/kg × 800 =
                ' 160, and 160 × 158.987 / 1000 = 25.43792 $/bbl.
                Return EnergyCost.FromBaseUnitToMassCost(Value, HHV)(MassCost.Unit.DollarPerKilo) * Density(Units.Density.Unit.KiloPerCubicMeter) * 158.987D / 1000D
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat, Optional Density As Density = Nothing) As Decimal
                Dim MC As New MassCost(Value, MassCost.Unit.DollarPerKilo)
                ' Unlike the other volume units, the HHV is tested first. An HHV that fails either
                ' UnitUtil check returns the sentinel even when no density is given.
                If UnitUtil.IsValidNumber(HHV) = False OrElse UnitUtil.IsValidDenominator(HHV, LatentHeat.Unit.KiloJouleKilo) = False Then Return Decimal.MaxValue
                If Density Is Nothing Then
                    Return EnergyCost.FromMassCostToBaseUnit(MC, HHV)
                Else
                    ' A zero density falls back to the unscaled value instead of dividing by zero.
                    If Density(Units.Density.Unit.KiloPerCubicMeter) = 0 Then Return EnergyCost.FromMassCostToBaseUnit(MC, HHV)
                    ' Reverse: 25.43792 / 20000 × 1,000,000 = 1271.896, then × 1000 / 800 =
                    ' 1589.87, then / 158.987 = 10 $/GJ.
                    Return EnergyCost.FromMassCostToBaseUnit(MC, HHV) * 1000D / Density(Units.Density.Unit.KiloPerCubicMeter) / 158.987D
                End If
            End Function
        End Class
        REM ft³
        Protected Class mCubicFeet : Inherits EnergyUnit
            Public Sub New()
                MyBase.New("$/ft³", "DollarPerCubicFeet")
            End Sub
            Public Overrides ReadOnly Property IsMass() As Boolean
                Get
                    Return True
                End Get
            End Property

            Public Overrides ReadOnly Property IsVolume() As Boolean
                Get
                    Return True
                End Get
            End Property
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal, ByVal hhv As LatentHeat, Optional Density As Density = Nothing) As Decimal
                If Density Is Nothing Then
                    Return EnergyCost.FromBaseUnitToMassCost(value, hhv)(MassCost.Unit.DollarPerKilo)
                End If
                ' With the running example (10 $/GJ, HHV 20000 kJ/kg, 800 kg/m³), 160 $/m³ /
                ' 35.3147 is about 4.5307 $/ft³.
                Return EnergyCost.FromBaseUnitToMassCost(value, hhv)(MassCost.Unit.DollarPerKilo) * Density(Units.Density.Unit.KiloPerCubicMeter) / CUBICMETRE_TO_CUBICFEET
            End Function
            Public Overrides Function ToBaseUnit(ByVal value As Decimal, ByVal hhv As LatentHeat, Optional Density As Density = Nothing) As Decimal
                Dim MC As New MassCost(value, MassCost.Unit.DollarPerKilo)
                If Density Is Nothing Then
                    Return EnergyCost.FromMassCostToBaseUnit(MC, hhv)
                Else
                    Dim decBase As Decimal = EnergyCost.FromMassCostToBaseUnit(MC, hhv)
                    ' A zero density or an invalid base skips the scaling, as in the other volume
                    ' units.
                    If Density(Units.Density.Unit.KiloPerCubicMeter) = 0 OrElse UnitUtil.IsValidNumber(decBase) = False Then
                        Return decBase
                    End If
                    ' Reverse: 4.5307 becomes about 226.53 after the HHV step, about 0.28317 after
                    ' dividing by 800, and about 10 $/GJ after multiplying by 35.3147.
                    Return decBase / Density(Units.Density.Unit.KiloPerCubicMeter) * CUBICMETRE_TO_CUBICFEET
                End If
            End Function
        End Class
        REM USgal
        Protected Class mUSGallon : Inherits EnergyUnit
            Public Sub New()
                MyBase.New("$/USGal", "DollarPerUSGallon")
            End Sub
            Public Overrides ReadOnly Property IsMass() As Boolean
                Get
                    Return True
                End Get
            End Property

            Public Overrides ReadOnly Property IsVolume() As Boolean
                Get
                    Return True
                End Get
            End Property
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal, ByVal hhv As LatentHeat, Optional Density As Density = Nothing) As Decimal
                If Density Is Nothing Then
                    Return EnergyCost.FromBaseUnitToMassCost(Value, hhv)(MassCost.Unit.DollarPerKilo)
                End If
                ' In the running example, 160 $/m³ / 264.17 is about 0.6057 $/USGal.
                Return EnergyCost.FromBaseUnitToMassCost(Value, hhv)(MassCost.Unit.DollarPerKilo) * Density(Units.Density.Unit.KiloPerCubicMeter) / CUBICMETRE_TO_USGALLON
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal, ByVal hhv As LatentHeat, Optional Density As Density = Nothing) As Decimal
                Dim MC As New MassCost(Value, MassCost.Unit.DollarPerKilo)
                If Density Is Nothing Then
                    Return EnergyCost.FromMassCostToBaseUnit(MC, hhv)
                Else
                    Dim decBase As Decimal = EnergyCost.FromMassCostToBaseUnit(MC, hhv)
                    If Density(Units.Density.Unit.KiloPerCubicMeter) = 0 OrElse UnitUtil.IsValidNumber(decBase) = False Then
                        Return decBase
                    End If
                    ' Dividing by density and multiplying by 264.17 undoes the per-gallon scaling
                    ' after the HHV step.
                    Return decBase / Density(Units.Density.Unit.KiloPerCubicMeter) * CUBICMETRE_TO_USGALLON
                End If
            End Function
        End Class
        REM ImpGal
        Protected Class mImpGallon : Inherits EnergyUnit
            Public Sub New()
                MyBase.New("$/ImpGal", "DollarPerImpGallon")
            End Sub
            Public Overrides ReadOnly Property IsMass() As Boolean
                Get
                    Return True
                End Get
            End Property

            Public Overrides ReadOnly Property IsVolume() As Boolean
                Get
                    Return True
                End Get
            End Property
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal, ByVal hhv As LatentHeat, Optional Density As Density = Nothing) As Decimal
                If Density Is Nothing Then
                    Return EnergyCost.FromBaseUnitToMassCost(Value, hhv)(MassCost.Unit.DollarPerKilo)
                End If
                ' In the running example, 160 $/m³ / 219.969 is about 0.7274 $/ImpGal.
                Return EnergyCost.FromBaseUnitToMassCost(Value, hhv)(MassCost.Unit.DollarPerKilo) * Density(Units.Density.Unit.KiloPerCubicMeter) / CUBICMETRE_TO_IMPGALLON
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal, ByVal hhv As LatentHeat, Optional Density As Density = Nothing) As Decimal
                Dim MC As New MassCost(Value, MassCost.Unit.DollarPerKilo)
                If Density Is Nothing Then
                    Return EnergyCost.FromMassCostToBaseUnit(MC, hhv)
                Else
                    Dim decBase As Decimal = EnergyCost.FromMassCostToBaseUnit(MC, hhv)
                    ' Same zero-density and invalid-base fallback as the other volume units: the
                    ' base value is returned unscaled.
                    If Density(Units.Density.Unit.KiloPerCubicMeter) = 0 OrElse UnitUtil.IsValidNumber(decBase) = False Then
                        Return decBase
                    End If
                    Return decBase / Density(Units.Density.Unit.KiloPerCubicMeter) * CUBICMETRE_TO_IMPGALLON
                End If
            End Function
        End Class
    End Class

#End Region

#Region " Current unit "

    ''' <summary>
    ''' Returns the shared $/GJ instance. Besides naming the storage unit, it is the instance the
    ''' combo fillers index into for the unit groups.
    ''' </summary>
    Public Shared ReadOnly Property GetBaseUnit() As EnergyUnit
        Get
            Return EnergyUnit.DollarPerGigaJoule
        End Get
    End Property

    Public Shared ReadOnly Property Null() As EnergyCost
        Get
            ' Builds a new "no value" cost on each read: Decimal.MaxValue is stored raw, with a
            ' sentinel HHV and the default 1 kg/m³ density. Read in its $/GJ unit it yields
            ' Decimal.MaxValue either way, so EnergyCost.IsValidNumber reports False.
            Return New EnergyCost(Decimal.MaxValue, New LatentHeat(Decimal.MaxValue), EnergyCost.EnergyUnit.DollarPerGigaJoule, CType(Nothing, Density))
        End Get
    End Property

    ''' <summary>
    ''' State shared by every conversion. mdecBaseUnitValue holds the cost in $/GJ or a
    ''' ±Decimal.MaxValue sentinel. mobjCurrentUnit only picks the reporting unit. mobjHHV (kJ/kg)
    ''' and mobjDensity (kg/m³) feed the mass and volume conversions. Every constructor replaces
    ''' these initial values.
    ''' </summary>
    Protected mobjDensity As New Density(1, Units.Density.Unit.KiloPerCubicMeter)
    Protected mobjHHV As New LatentHeat(0, LatentHeat.Unit.KiloJouleKilo)
    Protected mdecBaseUnitValue As Decimal = 0
    Protected mobjCurrentUnit As EnergyUnit = GetBaseUnit

    ''' <summary>
    ''' Converts the stored $/GJ value into Unit using the current HHV and density. The sentinel is
    ''' returned for an invalid stored value, a missing unit, or a mass or volume unit whose HHV is
    ''' neither a valid divisor nor positive.
    ''' </summary>
    Public Overloads ReadOnly Property Value(ByVal Unit As EnergyUnit) As Decimal
        Get
            Const VALID_FULL_DENOMINATOR As Boolean = True
            ' Despite its name, this flag records whether the HHV may serve as a divisor. It
            ' starts True and is cleared below.
            Dim lngIsVolume As Boolean = VALID_FULL_DENOMINATOR
            If UnitUtil.IsValidNumber(mdecBaseUnitValue) = False Then Return Decimal.MaxValue
            If Unit Is Nothing Then Return Decimal.MaxValue
            ' $/kWh is exempt from the test because it needs no heating value. For any other unit,
            ' an HHV that UnitUtil rejects as a kJ/kg divisor clears the flag.
            If Unit IsNot EnergyUnit.DollarPerKiloWattHour AndAlso UnitUtil.IsValidDenominator(mobjHHV, LatentHeat.Unit.KiloJouleKilo) = False Then
                lngIsVolume = False
            End If
            ' All three conditions must hold for the sentinel. For example, $/kg with an HHV of 0
            ' kJ/kg returns Decimal.MaxValue, while $/MJ with the same HHV still converts, since
            ' it is not a mass unit.
            If Unit.IsMass And Not lngIsVolume And Me.mobjHHV(LatentHeat.Unit.KiloJouleKilo) <= 0 Then
                Return Decimal.MaxValue
            End If
            ' Every other case goes to the unit's own conversion, which may still return the
            ' sentinel from its own checks.
            Return Unit.FromBaseUnit(Me.mdecBaseUnitValue, Me.mobjHHV, Me.mobjDensity)
        End Get
    End Property

    ''' <summary>
    ''' Rounds the converted value to Decimales places using Math.Round's default banker's rounding,
    ''' so 2.345 becomes 2.34 at two places. A stored Decimal.MaxValue is returned unrounded.
    ''' Decimales must be between 0 and 28, or Math.Round throws.
    ''' </summary>
    Public Overloads ReadOnly Property Value(ByVal Unit As EnergyUnit, ByVal Decimales As Integer) As Decimal
        Get
            If Me.mdecBaseUnitValue = Decimal.MaxValue Then
                Return Decimal.MaxValue
            Else
                Return Math.Round(Me.Value(Unit), Decimales)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Default indexer, so cost(EnergyUnit.DollarPerKilo) reads like the Density and LatentHeat
    ''' indexers used in the conversions.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Unit As EnergyUnit) As Decimal
        Get
            Return Me.Value(Unit)
        End Get
    End Property

    ''' <summary>
    ''' Reads and writes in the current unit. Setting converts the new number to $/GJ with the HHV
    ''' and density present at that moment. Assign HHV and Density before Value: assigning them
    ''' afterwards leaves the $/GJ figure fixed and changes what mass and volume units report.
    ''' </summary>
    Public Overloads Property Value() As Decimal
        Get
            Return Me.Value(Me.mobjCurrentUnit)
        End Get
        Set(ByVal Value As Decimal)
            Me.UpdateProperties(Value, Me.mobjCurrentUnit)
        End Set
    End Property

    ''' <summary>
    ''' The setter stores the given object itself rather than building a new one as the constructors
    ''' do. It does not recompute the stored $/GJ value.
    ''' </summary>
    Public Property HHV() As LatentHeat
        Get
            Return Me.mobjHHV
        End Get
        Set(ByVal Value As LatentHeat)
            Me.mobjHHV = Value
        End Set
    End Property

    ''' <summary>
    ''' As with HHV, the object is stored as given and the $/GJ value is untouched. Setting Nothing
    ''' sends volume units down their no-density branches, and ToString then prints an empty
    ''' density.
    ''' </summary>
    Public Property Density() As Density
        Get
            Return Me.mobjDensity
        End Get
        Set(ByVal Value As Density)
            Me.mobjDensity = Value
        End Set
    End Property

    REM Denotation
    Public Property CurrentUnitDenotation() As String
        Get
            ' Returns the fixed Denotation text, which does not change with the selected language.
            Return Me.mobjCurrentUnit.Denotation
        End Get
        Set(ByVal Value As String)
            For Each Unit As EnergyUnit In EnergyUnit.AllUnitsFunction()
                ' Matching on Denotation ignores case. A name with no match leaves the cost
                ' unchanged, and a sentinel is kept as it is.
                If Unit.Denotation.ToLower.Equals(Value.ToLower) Then
                    Me.mobjCurrentUnit = Unit
                    ' The stored number is converted again as if it were expressed in the new
                    ' unit, so the displayed number is kept and the cost it stands for changes.
                    ' From 10 $/GJ, setting DollarPerMegaJoule stores 10 / 0.001 = 10000 $/GJ,
                    ' which reads back as 10 $/MJ.
                    If UnitUtil.IsValidNumber(Me.mdecBaseUnitValue) Then Me.mdecBaseUnitValue = Me.mobjCurrentUnit.ToBaseUnit(Me.mdecBaseUnitValue, Me.mobjHHV, Me.mobjDensity)
                    Return
                End If
            Next
        End Set
    End Property

    REM Symbol
    Public Property CurrentUnitSymbol() As String
        Get
            Return Me.mobjCurrentUnit.Symbol
        End Get
        Set(ByVal Value As String)
            ' Matches the symbol without regard to case and only switches the reporting unit. The
            ' $/GJ value is kept, so the cost is unchanged and its displayed number changes: from
            ' 10 $/GJ, setting "$/mj" makes Value read 0.01. Null, empty or unmatched text leaves
            ' everything as it was.
            If String.IsNullOrEmpty(Value) = False Then
                For Each Unit As EnergyUnit In EnergyUnit.AllUnitsFunction()
                    If Unit.Symbol.ToLower.Equals(Value.ToLower) Then
                        Me.mobjCurrentUnit = Unit
                        Return
                    End If
                Next
            End If
        End Set
    End Property

    REM DecimalPrecisionBonus
    Public ReadOnly Property CurrentUnitDecimalPrecisionBonus() As Integer
        Get
            ' Every unit defined here passes no precision bonus, so this reads 0.
            Return Me.mobjCurrentUnit.DecimalPrecisionBonus
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Two costs are equal when their current units have the same symbol and their stored $/GJ
    ''' values match exactly; HHV and density are not compared. So 10 $/GJ reported in $/GJ and the
    ''' same 10 $/GJ reported in $/MJ are unequal. This overload applies only to EnergyCost-typed
    ''' arguments; Equals(Object) keeps the inherited reference comparison.
    ''' </summary>
    Public Overloads Function Equals(ByVal other As EnergyCost) As Boolean
        If other Is Nothing Then Return False
        If Me.CurrentUnitSymbol.Equals(other.CurrentUnitSymbol) = False Then Return False
        If Me.mdecBaseUnitValue.Equals(other.mdecBaseUnitValue) = False Then Return False
        Return True
    End Function

    ''' <summary>Renvoie la valeur de l'instance par comparaison.</summary>
    ''' <returns>Entier</returns>
    Public Overrides Function GetHashCode() As Integer
        ' Hashes only the $/GJ value, which Equals also requires to match, so equal costs hash
        ' alike.
        Return Me.mdecBaseUnitValue.GetHashCode
    End Function


    ''' <summary>Renvoie True ou False si les objets sont égaux.</summary>
    ''' <param name="m1">Objet à comparer.</param>
    ''' <param name="m2">Objet à comparer.</param>
    ''' <returns>Boolean</returns>
    Public Overloads Shared Operator =(ByVal m1 As EnergyCost, ByVal m2 As EnergyCost) As Boolean
        ' Two Nothing operands are equal, and a Nothing left operand with a non-Nothing right one
        ' is not. A Nothing right operand reaches Equals, which returns False.
        If m1 Is Nothing And m2 Is Nothing Then Return True
        If m1 Is Nothing Then Return False
        Return m1.Equals(m2)
    End Operator

    ''' <summary>Renvoie True ou False si les objets sont différents.</summary>
    ''' <param name="m1">Objet à comparer.</param>
    ''' <param name="m2">Objet à comparer.</param>
    ''' <returns>Boolean</returns>
    Public Overloads Shared Operator <>(ByVal m1 As EnergyCost, ByVal m2 As EnergyCost) As Boolean
        ' Defined as the negation of = so the two operators cannot disagree.
        Return Not (m1 = m2)
    End Operator

    ''' <summary>
    ''' Sets value and unit together on an existing object, like the main constructor: sentinels are
    ''' kept raw and other numbers are converted to $/GJ with the current HHV and density. A missing
    ''' unit raises InvalidOperationException. The unit is assigned before converting, so if the
    ''' conversion throws, for instance on overflow, the new unit stays paired with the old base
    ''' value.
    ''' </summary>
    Public Sub UpdateProperties(ByVal Value As Decimal, ByVal Unit As EnergyUnit)
        If Unit Is Nothing Then
            Throw New InvalidOperationException("BaseUnit is nothing")
        End If
        Me.mobjCurrentUnit = Unit
        If Value = Decimal.MaxValue Then
            Me.mdecBaseUnitValue = Value
        ElseIf Value = -Decimal.MaxValue Then
            Me.mdecBaseUnitValue = Value
        Else
            Me.mdecBaseUnitValue = Unit.ToBaseUnit(Value, Me.mobjHHV, Me.mobjDensity)
        End If
    End Sub

    ''' <summary>
    ''' Decimal conversion between energy-only units. A missing unit yields the sentinel, and
    ''' identical units return the input untouched, sentinels included. Any unit with IsMass throws
    ''' because no HHV is available, which includes every volume unit. For example, 10 $/GJ to $/kWh
    ''' returns 0.036.
    ''' </summary>
    Public Shared Function Convert(ByVal value As Decimal, ByVal From As EnergyUnit, ByVal [To] As EnergyUnit) As Decimal
        If From Is Nothing Or [To] Is Nothing Then Return Decimal.MaxValue
        If From.Equals([To]) Then Return value
        If From.IsMass = True Or [To].IsMass = True Then
            Throw New InvalidOperationException("EnergyUnit require a mass to convert")
        End If
        ' The two-argument constructor stores no HHV, which energy-only units ignore.
        Return (New EnergyCost(value, From).Value([To]))
    End Function

    ''' <summary>
    ''' Double version with the same unit rules plus an explicit IsVolume check. A NaN input becomes
    ''' the Decimal.MaxValue sentinel and comes back as NaN. A missing unit returns Decimal.MaxValue
    ''' widened to Double, not NaN.
    ''' </summary>
    Public Shared Function Convert(ByVal value As Double, ByVal From As EnergyUnit, ByVal [To] As EnergyUnit) As Double
        If From Is Nothing Or [To] Is Nothing Then Return Decimal.MaxValue
        If From.Equals([To]) Then Return value
        If From.IsMass = True Or [To].IsMass = True Then
            Throw New InvalidOperationException("EnergyUnit require a mass to convert")
        End If
        If From.IsVolume = True Or [To].IsVolume = True Then
            Throw New InvalidOperationException("EnergyUnit require a density to convert")
        End If
        ' NaN must be caught before New Decimal(Double), which throws OverflowException for NaN,
        ' infinities and magnitudes beyond Decimal's range.
        Dim decConvertedValue As EnergyCost = New EnergyCost(If(Double.IsNaN(value), Decimal.MaxValue, New Decimal(value)), From)
        ' The check reads the value in From, the unit it was given in; a sentinel there means
        ' there is no usable result.
        If decConvertedValue.Value = Decimal.MaxValue Then Return Double.NaN
        Return decConvertedValue.Value([To])
    End Function

    ''' <summary>
    ''' Allows mass units by taking the HHV as a Double in kJ/kg. Volume units still throw because
    ''' no density is passed, and the constructor then defaults density to 1 kg/m³. For example, 10
    ''' $/GJ with hhv 20000 to $/kg returns 0.2. Only a sentinel in the From reading becomes NaN; a
    ''' sentinel from the To reading comes back as Decimal.MaxValue widened to Double.
    ''' </summary>
    Public Shared Function Convert(ByVal value As Double, ByVal hhv As Double, ByVal From As EnergyUnit, ByVal [To] As EnergyUnit) As Double
        If From Is Nothing Or [To] Is Nothing Then Return Decimal.MaxValue
        If From.IsVolume = True Or [To].IsVolume = True Then
            Throw New InvalidOperationException("EnergyUnit require a density to convert")
        End If
        Dim decConvertedValue As EnergyCost = New EnergyCost(If(Double.IsNaN(value), Decimal.MaxValue, New Decimal(value)), New LatentHeat(New Decimal(hhv), LatentHeat.Unit.KiloJouleKilo), From, CType(Nothing, Density))
        If decConvertedValue.Value = Decimal.MaxValue Then Return Double.NaN
        Return decConvertedValue.Value([To])
    End Function

    ''' <summary>
    ''' Same as the Double-HHV overload, but takes a LatentHeat. A Nothing HHV is replaced by the
    ''' constructor's Decimal.MaxValue HHV.
    ''' </summary>
    Public Shared Function Convert(ByVal value As Double, ByVal hhv As LatentHeat, ByVal From As EnergyUnit, ByVal [To] As EnergyUnit) As Double
        If From Is Nothing Or [To] Is Nothing Then Return Decimal.MaxValue
        If From.IsVolume = True Or [To].IsVolume = True Then
            Throw New InvalidOperationException("EnergyUnit require a density to convert")
        End If
        Dim decConvertedValue As EnergyCost = New EnergyCost(If(Double.IsNaN(value), Decimal.MaxValue, New Decimal(value)), hhv, From, CType(Nothing, Density))
        If decConvertedValue.Value = Decimal.MaxValue Then Return Double.NaN
        Return decConvertedValue.Value([To])
    End Function

    ''' <summary>
    ''' Full conversion for any pair of units, taking HHV in kJ/kg and density in kg/m³ as Doubles.
    ''' For example, 10 $/GJ with hhv 20000 and volumeDensity 800 to $/l returns 0.16. A NaN hhv or
    ''' density is not screened, so New Decimal throws on it.
    ''' </summary>
    Public Shared Function Convert(ByVal value As Double, ByVal hhv As Double, ByVal volumeDensity As Double, ByVal From As EnergyUnit, ByVal [To] As EnergyUnit) As Double
        If From Is Nothing Or [To] Is Nothing Then Return Decimal.MaxValue
        Dim decConvertedValue As EnergyCost = New EnergyCost(If(Double.IsNaN(value), Decimal.MaxValue, New Decimal(value)), New LatentHeat(New Decimal(hhv), LatentHeat.Unit.KiloJouleKilo), From, New Density(New Decimal(volumeDensity), Units.Density.Unit.KiloPerCubicMeter))
        If decConvertedValue.Value = Decimal.MaxValue Then Return Double.NaN
        Return decConvertedValue.Value([To])
    End Function
    ''' <summary>
    ''' Object version of the full conversion. Inside the constructor, a Nothing density becomes 1
    ''' kg/m³ and a Nothing HHV becomes the sentinel HHV.
    ''' </summary>
    Public Shared Function Convert(ByVal value As Double, ByVal hhv As LatentHeat, ByVal volumeDensity As Density, ByVal From As EnergyUnit, ByVal [To] As EnergyUnit) As Double
        If From Is Nothing Or [To] Is Nothing Then Return Decimal.MaxValue
        Dim decConvertedValue As EnergyCost = New EnergyCost(If(Double.IsNaN(value), Decimal.MaxValue, New Decimal(value)), hhv, From, volumeDensity)
        If decConvertedValue.Value = Decimal.MaxValue Then Return Double.NaN
        Return decConvertedValue.Value([To])
    End Function

    ''' <summary>
    ''' $/GJ to $/kg: a GJ is 1,000,000 kJ, so Value / 1,000,000 is the price per kJ, and a kilogram
    ''' releases HHV kJ. So 10 $/GJ at 20000 kJ/kg gives 0.2 $/kg. An HHV that UnitUtil rejects
    ''' yields a sentinel MassCost instead of being multiplied in.
    ''' </summary>
    Private Shared Function FromBaseUnitToMassCost(ByVal Value As Decimal, ByVal HHV As LatentHeat) As MassCost
        If UnitUtil.IsValidNumber(HHV) = False Then Return New MassCost(Decimal.MaxValue, MassCost.Unit.DollarPerKilo)
        Return New MassCost(Value / 1000000D * HHV(LatentHeat.Unit.KiloJouleKilo), MassCost.Unit.DollarPerKilo)
    End Function

    ''' <summary>
    ''' Inverse of FromBaseUnitToMassCost: $/kg divided by kJ/kg gives $/kJ, and × 1,000,000 gives
    ''' $/GJ, so 0.2 $/kg at 20000 kJ/kg gives 10 $/GJ. An HHV that UnitUtil rejects as a divisor
    ''' returns the Decimal.MaxValue sentinel instead of dividing.
    ''' </summary>
    Private Shared Function FromMassCostToBaseUnit(ByVal Cost As MassCost, ByVal HHV As LatentHeat) As Decimal
        If UnitUtil.IsValidDenominator(HHV, LatentHeat.Unit.KiloJouleKilo) = False Then Return Decimal.MaxValue
        Return Cost(MassCost.Unit.DollarPerKilo) / HHV(LatentHeat.Unit.KiloJouleKilo) * 1000000D
    End Function
    ''' <summary>
    ''' Shared lookup by exact, case-sensitive symbol in AllUnitsFunction order, returning Nothing
    ''' when no unit matches. CurrentUnitSymbol, by contrast, ignores case.
    ''' </summary>
    Public Shared Function SymbolToUnit(ByVal Symbol As String) As EnergyUnit
        For Each Unit As EnergyUnit In EnergyUnit.AllUnitsFunction()
            If Unit.Symbol.Equals(Symbol) Then
                Return Unit
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Fills a Windows Forms combo with the symbol strings of the chosen group. With IsMass False,
    ''' mass units are left out, and so is every volume unit. With DefaultUnit Nothing, the default
    ''' selection is the first unit of the unfiltered group. A DefaultUnit outside the group leaves
    ''' the freshly cleared combo with nothing selected.
    ''' </summary>
    Public Shared Sub FeedUnitsToComboBox(ByVal Combo As System.Windows.Forms.ComboBox, ByVal Index As Integer, Optional ByVal DefaultUnit As EnergyUnit = Nothing, Optional ByVal IsMass As Boolean = True)
        Combo.Items.Clear()
        ' Grouping returns a List(Of EnergyUnit) on every path, so this cast succeeds. The $/GJ
        ' instance only serves to reach the indexer.
        Dim Lst As List(Of EnergyUnit) = CType(EnergyCost.GetBaseUnit()(Index), List(Of EnergyUnit))
        If IsMass = True Then
            For Each Unit As EnergyUnit In Lst
                Combo.Items.Add(Unit.Symbol)
            Next
        Else
            For Each Unit As EnergyUnit In Lst
                If Unit.IsMass Then Continue For
                Combo.Items.Add(Unit.Symbol)
            Next
        End If

        If DefaultUnit Is Nothing Then
            ' Selection is by symbol string, matching the string items added above.
            Combo.SelectedItem = Lst(0).Symbol
        Else
            ' Contains compares by reference against the shared unit instances.
            If Lst.Contains(DefaultUnit) Then
                Combo.SelectedItem = DefaultUnit.Symbol
            End If
        End If
    End Sub

    ''' <summary>
    ''' WPF variant: the unit objects themselves are added, and the combo shows them through
    ''' EnergyUnit.ToString, which returns the symbol. Filtering and default selection follow the
    ''' Windows Forms version, but selection is by object, not by text.
    ''' </summary>
    Public Shared Sub FeedUnitsToComboBox(ByVal Combo As System.Windows.Controls.ComboBox, ByVal Index As Integer, Optional ByVal DefaultUnit As EnergyUnit = Nothing, Optional ByVal IsMass As Boolean = True)
        Combo.Items.Clear()
        Dim Lst As List(Of EnergyUnit) = CType(EnergyCost.GetBaseUnit()(Index), List(Of EnergyUnit))
        If IsMass = True Then
            For Each Unit As EnergyUnit In Lst
                Combo.Items.Add(Unit)
            Next
        Else
            For Each Unit As EnergyUnit In Lst
                If Unit.IsMass Then Continue For
                Combo.Items.Add(Unit)
            Next
        End If

        If DefaultUnit Is Nothing Then
            Combo.SelectedItem = Lst(0)
        Else
            If Lst.Contains(DefaultUnit) Then
                Combo.SelectedItem = DefaultUnit
            End If
        End If
    End Sub

    ''' <summary>
    ''' Check if a value is valid 
    ''' </summary>
    Public Shared Function IsValidNumber(ByVal Value As EnergyCost) As Boolean
        ' The check reads Value in the current unit. A cost with an ordinary $/GJ number therefore
        ' still counts as invalid when its current unit is a mass unit and the HHV is unusable,
        ' because Value then returns the sentinel.
        If Value Is Nothing Then Return False
        If Value.Value = Decimal.MaxValue Then Return False
        ' The negative sentinel, which the constructor and UpdateProperties store raw, is treated
        ' as invalid as well.
        If Value.Value = -Decimal.MaxValue Then Return False
        Return True
    End Function
End Class

' Models a steam production rate that is stored in metric tons per hour and can be read or written
' in mass-flow units or in energy-rate units that depend on a per-measure enthalpy. Each nested
' unit object converts to and from t/h with FromBaseUnit/ToBaseUnit, and the energy-rate units
' also with the *Enthalpie variants, which scale by the enthalpy they are given. A measure holds
' its t/h value, its current display unit and its enthalpy. Reads and writes use the
' enthalpy-based path for energy units unless compatibility mode is on, in which case the fixed
' default enthalpy applies. The parameterless constructor starts a deserialization mode in which
' the Value, CurrentUnitDenotation and Enthalpie setters are counted, and only the third of those
' calls converts the stored raw number into t/h.
Imports System.Xml.Serialization

Public Class SteamProduction
    Inherits AMeasure
    ''' <summary>
    ''' Base for every steam production unit. Each concrete unit is created once in the shared
    ''' fields below, and AllUnits and Grouping hand out those same instances, so the same objects
    ''' appear wherever a unit is listed.
    ''' </summary>
    Public Shadows MustInherit Class Unit
        Inherits AMeasure.Unit

        ''' <summary>
        ''' Grouping treats any index of 0 or below as a request for AllUnits, so this default index
        ''' selects the full list.
        ''' </summary>
        Public Const DEFAULT_UNITS_LIST_INDEX As Integer = 0


        ''' <summary>
        ''' Renvoi une valeur de résultat à partir de l'enthalpie courante submersible et celle de la valeure en unitée de base propre à l'objet
        ''' </summary>
        ''' <param name="Value">Valeure à convertir</param>
        ''' <param name="Enthalpie">Enthalpie courante submersible</param>
        ''' <returns>Résultat de la quantité de vapeur en l'unité de base propre à l'objet</returns>
        Public MustOverride Function FromBaseUnitEnthalpie(ByVal Value As Decimal, ByVal Enthalpie As Decimal) As Decimal

        ''' <summary>
        ''' Renvoi une valeur de résultat à partir de l'enthalpie courante submersible et celle de la valeure en unitée de base propre à l'objet
        ''' </summary>
        ''' <param name="Value">Valeure à convertir</param>
        ''' <param name="Enthalpie">Enthalpie courante submersible</param>
        ''' <returns>Résultat de la quantité de vapeur en l'unité de base propre à l'objet</returns>
        Public MustOverride Function ToBaseUnitEnthalpie(ByVal Value As Decimal, ByVal Enthalpie As Decimal) As Decimal

        ''' <summary>
        ''' Each unit is created only here, and its constructor is the only place its symbol,
        ''' denotation and enthalpy flag are set.
        ''' </summary>
        Public Shared MetricTonPerHour As SteamProduction.Unit = (New SteamProduction.Unit.mMetricTonPerhours)
        Public Shared MetricTonPerDay As SteamProduction.Unit = (New SteamProduction.Unit.mMetricTonPerDays)
        Public Shared BoilerHorsePower As SteamProduction.Unit = (New SteamProduction.Unit.mBoilerHorsePower)
        Public Shared PoundsPerhours As SteamProduction.Unit = (New SteamProduction.Unit.mPoundsPerHours)
        Public Shared KiloPoundsPerhours As SteamProduction.Unit = (New SteamProduction.Unit.mKiloPoundsPerHours)
        Public Shared GigaJoule As SteamProduction.Unit = (New SteamProduction.Unit.mGigaJoulePerHour)
        Public Shared MegaWatt As SteamProduction.Unit = (New SteamProduction.Unit.mMegaWatt)
        Public Shared KiloWatt As SteamProduction.Unit = (New SteamProduction.Unit.mKiloWatt)
        Public Shared MMBtuPerHours As SteamProduction.Unit = (New SteamProduction.Unit.mMMBtuPerHours)
        Public Shared KiloPerSecond As SteamProduction.Unit = (New SteamProduction.Unit.mKiloPerSeconds)
        Public Shared KiloPerHour As SteamProduction.Unit = (New SteamProduction.Unit.mKiloPerHour)
        ''' <summary>
        ''' BaseUnit is the same object as MetricTonPerHour, whose conversions are identities, so
        ''' every stored mdecValueBaseUnit is in t/h.
        ''' </summary>
        Public Shared BaseUnit As SteamProduction.Unit = MetricTonPerHour


        ''' <summary>
        ''' Builds a unit that carries another unit's symbol and denotation. No conversion behaviour
        ''' is copied, because conversions come from the subclass overrides.
        ''' </summary>
        Protected Sub New(ByVal Unit As SteamProduction.Unit)
            MyBase.New(Unit.Symbol, Unit.Denotation)
        End Sub
        ''' <summary>
        ''' Every concrete unit below calls this without a precision bonus, so the bonus stays 0
        ''' unless a subclass overrides DecimalPrecisionBonus, as GJ/h and MW do.
        ''' </summary>
        Private Sub New(ByVal Symbol As String, ByVal Denotation As String, Optional ByRef DecimalPrecisionBonus As Integer = 0)
            MyBase.New(Symbol, Denotation)
            mintDecimalPrecisionBonus = DecimalPrecisionBonus
        End Sub

        ''' <summary>
        ''' Identity unit: all four conversions return the value unchanged, whatever the enthalpy.
        ''' </summary>
        Protected Class mMetricTonPerhours
            Inherits SteamProduction.Unit
            Public Sub New()
                MyBase.New("t/h", "MetricTonPerHour")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return Global.GalviNor.Common.Units.enumMeasurementSystem.Metric
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value
            End Function
            Public Overrides Function FromBaseUnitEnthalpie(ByVal Value As Decimal, ByVal enthalpie As Decimal) As Decimal
                Return Value
            End Function
            Public Overrides Function ToBaseUnitEnthalpie(ByVal Value As Decimal, ByVal Enthalpie As Decimal) As Decimal
                Return Value
            End Function
        End Class
        ''' <summary>
        ''' Day-based mass rate: 1 t/h reads as 24 t/d, and 48 t/d stores as 2 t/h. The enthalpy
        ''' argument is ignored.
        ''' </summary>
        Protected Class mMetricTonPerDays
            Inherits SteamProduction.Unit
            Public Sub New()
                MyBase.New("t/d", "MetricTonPerDay")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return Global.GalviNor.Common.Units.enumMeasurementSystem.Metric
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * HOUR_TO_DAY
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / HOUR_TO_DAY
            End Function
            Public Overrides Function FromBaseUnitEnthalpie(ByVal Value As Decimal, ByVal enthalpie As Decimal) As Decimal
                Return Value * HOUR_TO_DAY
            End Function
            Public Overrides Function ToBaseUnitEnthalpie(ByVal Value As Decimal, ByVal Enthalpie As Decimal) As Decimal
                Return Value / HOUR_TO_DAY
            End Function
        End Class
        ''' <summary>
        ''' Energy-rate unit whose factor is METRICTONS_TO_BHP of the enthalpy. At the default 2257,
        ''' 1 t/h reads as about 63.91 BHP.
        ''' </summary>
        Protected Class mBoilerHorsePower
            Inherits SteamProduction.Unit
            Public Sub New()
                MyBase.New("BHP", "BoilerHorsePower")
                ' Marks this unit as enthalpy-based, so the measure's reads and writes go through
                ' the *Enthalpie methods using the measure's own enthalpy.
                mboolEnthalpie = True
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return Global.GalviNor.Common.Units.enumMeasurementSystem.Imperial
                End Get
            End Property
            ''' <summary>
            ''' Taken in compatibility mode. This plain path always applies DEFAULT_ENTHALPIE, never
            ''' the measure's enthalpy.
            ''' </summary>
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * SteamProduction.Unit.METRICTONS_TO_BHP(DEFAULT_ENTHALPIE)
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / SteamProduction.Unit.METRICTONS_TO_BHP(DEFAULT_ENTHALPIE)
            End Function
            Public Overrides Function FromBaseUnitEnthalpie(ByVal Value As Decimal, ByVal enthalpie As Decimal) As Decimal
                Return Value * SteamProduction.Unit.METRICTONS_TO_BHP(enthalpie)
            End Function
            Public Overrides Function ToBaseUnitEnthalpie(ByVal Value As Decimal, ByVal Enthalpie As Decimal) As Decimal
                Return Value / SteamProduction.Unit.METRICTONS_TO_BHP(Enthalpie)
            End Function
        End Class
        ''' <summary>
        ''' Fixed mass factor: 1 t/h = 2204.62262 lb/h, so 11023.1131 lb/h stores as 5 t/h. The
        ''' enthalpy argument is ignored.
        ''' </summary>
        Protected Class mPoundsPerHours
            Inherits SteamProduction.Unit
            Public Sub New()
                MyBase.New("lb/h", "PoundsPerHour")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return Global.GalviNor.Common.Units.enumMeasurementSystem.Imperial
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * METRICTONS_TO_POUNDS
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / METRICTONS_TO_POUNDS
            End Function
            Public Overrides Function FromBaseUnitEnthalpie(ByVal Value As Decimal, ByVal enthalpie As Decimal) As Decimal
                Return Value * METRICTONS_TO_POUNDS
            End Function
            Public Overrides Function ToBaseUnitEnthalpie(ByVal Value As Decimal, ByVal Enthalpie As Decimal) As Decimal
                Return Value / METRICTONS_TO_POUNDS
            End Function
        End Class
        ''' <summary>
        ''' Uses the pound factor divided by 1000, so 1 t/h reads as 2.20462262 klb/h.
        ''' </summary>
        Protected Class mKiloPoundsPerHours
            Inherits SteamProduction.Unit
            Public Sub New()
                MyBase.New("klb/h", "KiloPoundsPerHour")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return Global.GalviNor.Common.Units.enumMeasurementSystem.Imperial
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * METRICTONS_TO_KILOPOUNDS
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / METRICTONS_TO_KILOPOUNDS
            End Function
            Public Overrides Function FromBaseUnitEnthalpie(ByVal Value As Decimal, ByVal enthalpie As Decimal) As Decimal
                Return Value * METRICTONS_TO_KILOPOUNDS
            End Function
            Public Overrides Function ToBaseUnitEnthalpie(ByVal Value As Decimal, ByVal Enthalpie As Decimal) As Decimal
                Return Value / METRICTONS_TO_KILOPOUNDS
            End Function
        End Class
        ''' <summary>
        ''' The factor reduces to Enthalpie / 1000. At 2257, 1 t/h reads as 2.257 GJ/h, and 4.514
        ''' GJ/h stores as 2 t/h.
        ''' </summary>
        Protected Class mGigaJoulePerHour
            Inherits SteamProduction.Unit
            Public Sub New()
                MyBase.New("GJ/h", "GigaJoulePerHour")
                mboolEnthalpie = True
            End Sub
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * SteamProduction.Unit.METRICTONS_TO_GJ(DEFAULT_ENTHALPIE)
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / SteamProduction.Unit.METRICTONS_TO_GJ(DEFAULT_ENTHALPIE)
            End Function
            Public Overrides Function FromBaseUnitEnthalpie(ByVal Value As Decimal, ByVal enthalpie As Decimal) As Decimal
                Return Value * SteamProduction.Unit.METRICTONS_TO_GJ(enthalpie)
            End Function
            Public Overrides Function ToBaseUnitEnthalpie(ByVal Value As Decimal, ByVal Enthalpie As Decimal) As Decimal
                Return Value / SteamProduction.Unit.METRICTONS_TO_GJ(Enthalpie)
            End Function
            ''' <summary>
            ''' Adds one decimal place in ToString, which shows 2 + 1 = 3 decimals for this unit.
            ''' </summary>
            Public Overrides ReadOnly Property DecimalPrecisionBonus As Integer
                Get
                    Return 1
                End Get
            End Property
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return Global.GalviNor.Common.Units.enumMeasurementSystem.Metric
                End Get
            End Property
        End Class
        ''' <summary>
        ''' The factor is Enthalpie / 3600. At 2257, 1 t/h reads as about 0.62694 MW, one thousandth
        ''' of the kW reading.
        ''' </summary>
        Protected Class mMegaWatt
            Inherits SteamProduction.Unit
            Public Sub New()
                MyBase.New("MW", "MegaWatt")
                mboolEnthalpie = True
            End Sub
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * SteamProduction.Unit.METRICTONS_TO_MEGAWATT(DEFAULT_ENTHALPIE)
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / SteamProduction.Unit.METRICTONS_TO_MEGAWATT(DEFAULT_ENTHALPIE)
            End Function
            Public Overrides Function FromBaseUnitEnthalpie(ByVal Value As Decimal, ByVal enthalpie As Decimal) As Decimal
                Return Value * SteamProduction.Unit.METRICTONS_TO_MEGAWATT(enthalpie)
            End Function
            Public Overrides Function ToBaseUnitEnthalpie(ByVal Value As Decimal, ByVal Enthalpie As Decimal) As Decimal
                Return Value / SteamProduction.Unit.METRICTONS_TO_MEGAWATT(Enthalpie)
            End Function
            Public Overrides ReadOnly Property DecimalPrecisionBonus As Integer
                Get
                    Return 1
                End Get
            End Property
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return Global.GalviNor.Common.Units.enumMeasurementSystem.Metric
                End Get
            End Property
        End Class
        ''' <summary>
        ''' The factor is Enthalpie / 3.6. At 2257, 1 t/h reads as about 626.94 kW.
        ''' </summary>
        Protected Class mKiloWatt
            Inherits SteamProduction.Unit
            Public Sub New()
                MyBase.New("kW", "KiloWatt")
                mboolEnthalpie = True
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return Global.GalviNor.Common.Units.enumMeasurementSystem.Metric
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * METRICTONS_TO_KILOWATT(DEFAULT_ENTHALPIE)
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / METRICTONS_TO_KILOWATT(DEFAULT_ENTHALPIE)
            End Function
            Public Overrides Function FromBaseUnitEnthalpie(ByVal Value As Decimal, ByVal Enthalpie As Decimal) As Decimal
                Return Value * METRICTONS_TO_KILOWATT(Enthalpie)
            End Function
            Public Overrides Function ToBaseUnitEnthalpie(ByVal Value As Decimal, ByVal Enthalpie As Decimal) As Decimal
                Return Value / METRICTONS_TO_KILOWATT(Enthalpie)
            End Function
        End Class
        ''' <summary>
        ''' The factor is Enthalpie / 1055. At 2257, 1 t/h reads as about 2.1393 MMBtu/h.
        ''' </summary>
        Protected Class mMMBtuPerHours
            Inherits SteamProduction.Unit
            Public Sub New()
                MyBase.New("MMBtu/h", "MMBtuPerHour")
                mboolEnthalpie = True
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return Global.GalviNor.Common.Units.enumMeasurementSystem.Imperial
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * METRICTONS_TO_MMBTU(DEFAULT_ENTHALPIE)
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / METRICTONS_TO_MMBTU(DEFAULT_ENTHALPIE)
            End Function
            Public Overrides Function FromBaseUnitEnthalpie(ByVal Value As Decimal, ByVal enthalpie As Decimal) As Decimal
                Return Value * METRICTONS_TO_MMBTU(enthalpie)
            End Function
            Public Overrides Function ToBaseUnitEnthalpie(ByVal Value As Decimal, ByVal Enthalpie As Decimal) As Decimal
                Return Value / METRICTONS_TO_MMBTU(Enthalpie)
            End Function
        End Class
        ''' <summary>
        ''' Seconds-based mass rate: 3.6 t/h reads as 1 kg/s (3.6 × 1000 / 3600), and 1 kg/s stores
        ''' as 3.6 t/h. The enthalpy argument is ignored.
        ''' </summary>
        Protected Class mKiloPerSeconds
            Inherits Unit
            Public Sub New()
                MyBase.New("kg/s", "KiloPerSecond")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return Global.GalviNor.Common.Units.enumMeasurementSystem.Metric
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' A value that IsValidNumber rejects, or any exception thrown in the arithmetic,
                ' yields 0 rather than a sentinel.
                Try : If IsValidNumber(Value) Then Return (Value * 1000) / 3600
                Catch ex As Exception
                End Try
                Return 0
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return (Value / 1000) * 3600
            End Function
            Public Overrides Function FromBaseUnitEnthalpie(ByVal Value As Decimal, ByVal enthalpie As Decimal) As Decimal
                Return FromBaseUnit(Value)
            End Function
            Public Overrides Function ToBaseUnitEnthalpie(ByVal Value As Decimal, ByVal Enthalpie As Decimal) As Decimal
                Return ToBaseUnit(Value)
            End Function
        End Class

        ''' <summary>
        ''' 1 t/h reads as 1000 kg/h. On the read side, invalid values and exceptions give 0, as
        ''' with kg/s.
        ''' </summary>
        Protected Class mKiloPerHour
            Inherits Unit
            Public Sub New()
                MyBase.New("kg/h", "KiloPerHour")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return Global.GalviNor.Common.Units.enumMeasurementSystem.Metric
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Try : If IsValidNumber(Value) Then Return (Value * 1000)
                Catch ex As Exception
                End Try
                Return 0
            End Function
            Public Overrides Function FromBaseUnitEnthalpie(ByVal Value As Decimal, ByVal Enthalpie As Decimal) As Decimal
                Return FromBaseUnit(Value)
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return (Value / 1000)
            End Function
            Public Overrides Function ToBaseUnitEnthalpie(ByVal Value As Decimal, ByVal Enthalpie As Decimal) As Decimal
                Return ToBaseUnit(Value)
            End Function
        End Class

        ''' <summary>
        ''' Fixed mass factors for the lb/h and klb/h units. The klb/h factor is computed from the
        ''' pound factor as 2.20462262.
        ''' </summary>
        Private Const METRICTONS_TO_POUNDS As Decimal = 2204.62262D
        Private Const METRICTONS_TO_KILOPOUNDS As Decimal = METRICTONS_TO_POUNDS / 1000.0D
        Private Const HOUR_TO_SECOND As Decimal = 3600
        Private Const HOUR_TO_DAY As Decimal = 24
        Private Const TON_TO_KILO As Decimal = 1000 'coef to convert tons to kilos
        ''' <summary>
        ''' Retourne le facteur de conversion des tonnes métriques vers les KiloWatts
        ''' </summary>
        ''' <param name="Enthalpie">Valeur d'enthalpie qui servira à la conversion</param>
        ''' <returns>Retourne le facteur de conversion vers les KiloWatts</returns>
        Private Shared Function METRICTONS_TO_KILOWATT(ByVal Enthalpie As Decimal) As Decimal
            ' Divides by 3600, then multiplies by 1000, giving about 626.944 at 2257. Every energy
            ' factor is linear in the enthalpy, so an enthalpy of 0 makes it 0, and the To*
            ' conversions that divide by it throw DivideByZeroException.
            Return ((Enthalpie / 3600) * 1000)
        End Function
        ''' <summary>
        ''' Retourne le facteur de conversion des tonnes métriques vers les MegaWatts
        ''' </summary>
        ''' <param name="Enthalpie">Valeur d'enthalpie qui servira à la conversion</param>
        ''' <returns>Retourne le facteur de conversion vers les MegaWatts</returns>
        Private Shared Function METRICTONS_TO_MEGAWATT(ByVal Enthalpie As Decimal) As Decimal
            ' Equals the kilowatt factor divided by 1000 and serves as the base of the BHP factor.
            Return (Enthalpie / 3600.0D)
        End Function
        ''' <summary>
        ''' Retourne le facteur de conversion des tonnes métriques vers les GigaJoules
        ''' </summary>
        ''' <param name="Enthalpie">Valeur d'enthalpie qui servira à la conversion</param>
        ''' <returns>Retourne le facteur de conversion vers les GigaJoules</returns>
        Private Shared Function METRICTONS_TO_GJ(ByVal Enthalpie As Decimal) As Decimal
            ' Equals Enthalpie / 1000 up to Decimal rounding.
            Return ((Enthalpie / 3600.0D) * 3.6D)
        End Function
        ''' <summary>
        ''' Retourne le facteur de conversion des tonnes métriques vers les BHP
        ''' </summary>
        ''' <param name="Enthalpie">Valeur d'enthalpie qui servira à la conversion</param>
        ''' <returns>Retourne le facteur de conversion vers les BHP</returns>
        Private Shared Function METRICTONS_TO_BHP(ByVal Enthalpie As Decimal) As Decimal
            ' Scales the megawatt factor by a fixed constant, so BHP readings stay proportional to
            ' MW readings for any enthalpy.
            Return METRICTONS_TO_MEGAWATT(Enthalpie) * 101.94199500484224476273000663D
        End Function

        ''' <summary>
        ''' Retourne le facteur de conversion des tonnes métriques vers les MMBtu
        ''' </summary>
        ''' <param name="Enthalpie">Valeur d'enthalpie qui servira à la conversion</param>
        ''' <returns>Retourne le facteur de conversion vers les MMBtu</returns>
        Private Shared Function METRICTONS_TO_MMBTU(ByVal Enthalpie As Decimal) As Decimal
            ' Linear in the enthalpy, with no time factor applied: 2257 / 1055 ≈ 2.1393.
            Return (Enthalpie / 1055)
        End Function

        ''' <summary>
        ''' Cette propriété retourne tous les objets units déclarés.
        ''' </summary>
        Public Overrides ReadOnly Property AllUnits() As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                ' Each read builds a new list holding the shared unit instances. Callers enumerate
                ' in this order (MW before GJ/h), for example in the CurrentUnitDenotation lookup.
                Return New System.Collections.Generic.List(Of IUnit) From {MetricTonPerHour, MetricTonPerDay, BoilerHorsePower, PoundsPerhours,
                     KiloPoundsPerhours, MegaWatt, KiloWatt, GigaJoule, MMBtuPerHours, KiloPerSecond, KiloPerHour}
            End Get
        End Property
        ''' <summary>
        ''' An index of 0 or below returns every unit. Indexes 1, 2 and 3 return fixed subsets, and
        ''' any index above 3 matches no case and returns an empty list.
        ''' </summary>
        Default Public Overrides ReadOnly Property Grouping(ByVal Index As Integer) As IEnumerable(Of IUnit)
            Get
                If Index <= 0 Then Return AllUnits
                Dim TmpList As New List(Of IUnit)
                Select Case Index
                    ' Leaves out kW and kg/s, and is the only subset that holds kg/h.
                    Case 1
                        TmpList.Add(MetricTonPerHour)
                        TmpList.Add(MetricTonPerDay)
                        TmpList.Add(BoilerHorsePower)
                        TmpList.Add(PoundsPerhours)
                        TmpList.Add(KiloPerHour)
                        TmpList.Add(KiloPoundsPerhours)
                        TmpList.Add(MegaWatt)
                        TmpList.Add(GigaJoule)
                        TmpList.Add(MMBtuPerHours)
                    ' Mass-only subset in which no unit uses the enthalpy.
                    Case 2
                        TmpList.Add(MetricTonPerHour)
                        TmpList.Add(MetricTonPerDay)
                        TmpList.Add(PoundsPerhours)
                        TmpList.Add(KiloPoundsPerhours)
                    ' Same as subset 1, but with kW in place of kg/h.
                    Case 3
                        TmpList.Add(MetricTonPerHour)
                        TmpList.Add(MetricTonPerDay)
                        TmpList.Add(BoilerHorsePower)
                        TmpList.Add(PoundsPerhours)
                        TmpList.Add(KiloPoundsPerhours)
                        TmpList.Add(MegaWatt)
                        TmpList.Add(KiloWatt)
                        TmpList.Add(GigaJoule)
                        TmpList.Add(MMBtuPerHours)
                End Select
                Return TmpList
            End Get
        End Property

        ''' <summary>
        ''' Set to True only in the constructors of BHP, GJ/h, MW, kW and MMBtu/h. The measure reads
        ''' it to choose between the plain and the enthalpy-based conversions.
        ''' </summary>
        Dim mboolEnthalpie As Boolean
        Public ReadOnly Property UsingEnthalpie As Boolean
            Get
                Return mboolEnthalpie
            End Get
        End Property
        Dim mdecEnthalpie As Decimal = 0
    End Class

    Public Const Denotation As String = "Steam production"

    ''' <summary>
    ''' The value is taken as t/h at DEFAULT_ENTHALPIE.
    ''' </summary>
    Sub New(ByVal Value As Decimal)
        Me.New(Value, DEFAULT_ENTHALPIE, Unit.BaseUnit)
    End Sub

    ''' <summary>
    ''' Always the shared t/h unit.
    ''' </summary>
    Public Overrides ReadOnly Property GetBaseUnit As AMeasure.Unit
        Get
            Return Unit.BaseUnit
        End Get
    End Property

    ''' <summary>
    ''' Stores the enthalpy first, then converts the value from Unit to t/h on the enthalpy-based
    ''' path without consulting compatibility mode. Non-energy units ignore the enthalpy on that
    ''' path. Example: 5 MW at 2257 stores 5 / 0.62694 ≈ 7.975 t/h.
    ''' </summary>
    Sub New(ByVal Value As Decimal, ByVal Enthalpie As Decimal, ByVal Unit As Unit)
        MyBase.New(Value, Unit)
        mdecEnthalpie = Enthalpie
        ' Decimal.MaxValue and Decimal.MinValue are sentinels and skip the conversion, so factors
        ' that multiply, such as the 3600 of kg/s, cannot overflow on them. The Value reader
        ' passes them through unchanged.
        If Value <> Decimal.MaxValue And Value <> Decimal.MinValue Then mdecValueBaseUnit = Unit.ToBaseUnitEnthalpie(Value, Enthalpie)
    End Sub

    ''' <summary>
    ''' Copies through the public Value, which is the source's number in its current unit, so the
    ''' copy's t/h value is recomputed from that number and the source's enthalpy.
    ''' </summary>
    Sub New(ByVal Copie As SteamProduction)
        MyClass.New(Copie.Value, Copie.Enthalpie, Copie.mobjCurrentUnit)
    End Sub

    ''' <summary>
    ''' Parameterless constructor for XML serialization. It starts at 0 t/h in deserialization mode,
    ''' where the next three counted setter calls collect the raw value, the unit and the enthalpy
    ''' before any conversion.
    ''' </summary>
    Sub New()
        MyClass.New(Decimal.Zero)
        mboolDeserializing = True
        mintPropertiesDeserialized = 0
    End Sub

    ''' <summary>
    ''' Delegates to the two-measure base constructor, and mdecEnthalpie keeps DEFAULT_ENTHALPIE
    ''' from its initializer.
    ''' </summary>
    Sub New(Base As SteamProduction, Proposed As SteamProduction)
        MyBase.New(Base, Proposed)
    End Sub

    Public Overloads Property Value As Decimal
        Get
            Return Me(mobjCurrentUnit)
        End Get
        Set(value As Decimal)
            ' While deserializing, this holds the display-unit number until
            ' ConvertFromDeserialization runs. After deserialization has finished, the
            ' assigned number is taken to be in the current unit and stored in t/h.
            If mboolDeserializing Or Not UnitUtil.IsValidNumber(value) Then
                mdecValueBaseUnit = value
            ElseIf mboolCompatibilityMode Or Not CType(mobjCurrentUnit, Unit).UsingEnthalpie Then
                mdecValueBaseUnit = mobjCurrentUnit.ToBaseUnit(value)
            Else
                ' Energy unit outside compatibility mode: 5 MW at enthalpy 2800 stores 5 / (2800 /
                ' 3600) ≈ 6.4286 t/h.
                mdecValueBaseUnit = CType(mobjCurrentUnit, Unit).ToBaseUnitEnthalpie(value, mdecEnthalpie)
            End If
            ' Does nothing once deserialization is over. During deserialization this is one of the
            ' three counted calls.
            ConvertFromDeserialization()
        End Set
    End Property

    Public Overloads ReadOnly Property Value(unit As Unit) As Decimal
        Get
            ' Sentinels pass through untouched for every unit, so a missing value survives any
            ' conversion.
            If mdecValueBaseUnit = Decimal.MaxValue Then Return (Decimal.MaxValue)
            If mdecValueBaseUnit = Decimal.MinValue Then Return (Decimal.MinValue)
            ' A missing unit reads as 0, not as a sentinel.
            If unit Is Nothing Then Return 0D
            ' In compatibility mode, energy units use DEFAULT_ENTHALPIE and ignore the stored one.
            ' For example, 10 t/h at enthalpy 2800 reads as 6.269 MW instead of 7.778 MW.
            If mboolCompatibilityMode Then
                Return unit.FromBaseUnit(mdecValueBaseUnit)
            Else
                If unit.UsingEnthalpie Then
                    Return unit.FromBaseUnitEnthalpie(mdecValueBaseUnit, mdecEnthalpie)
                Else
                    Return unit.FromBaseUnit(mdecValueBaseUnit)
                End If
            End If
        End Get
    End Property

    Public Shadows Property CurrentUnitDenotation As String
        Get
            Return Me.mobjCurrentUnit.Denotation
        End Get
        Set(value As String)
            ' Matches the shared unit list case-insensitively, so "megawatt" selects MW. The value
            ' must not be Nothing because ToLower is called on it. A name that matches no unit
            ' leaves the unit unchanged and does not count toward the three deserialization calls.
            For Each TmpUnit As Unit In Me.mobjCurrentUnit.AllUnits
                If TmpUnit.Denotation.ToLower.Equals(value.ToLower) Then
                    ' Only the display unit changes and the stored t/h value is kept, so after
                    ' deserialization the same quantity is simply shown in the new unit.
                    Me.mobjCurrentUnit = TmpUnit
                    ConvertFromDeserialization()
                    Exit Property
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' Counts the writes made by the Value, CurrentUnitDenotation and Enthalpie setters while
    ''' deserializing. The calls are counted, not identified, so the conversion fires on the third
    ''' write whichever setters made it. At that point the raw number from the Value setter is
    ''' converted from the current unit with the current enthalpy, which is why all three must be in
    ''' place first.
    ''' </summary>
    Private Sub ConvertFromDeserialization()
        If mboolDeserializing Then
            mintPropertiesDeserialized += 1
            If mintPropertiesDeserialized = 3 Then
                ' The path is chosen from the unit's enthalpy flag alone, and compatibility mode
                ' is not consulted here.
                If CType(mobjCurrentUnit, Unit).UsingEnthalpie Then
                    mdecValueBaseUnit = CType(mobjCurrentUnit, Unit).ToBaseUnitEnthalpie(mdecValueBaseUnit, mdecEnthalpie)
                Else
                    mdecValueBaseUnit = mobjCurrentUnit.ToBaseUnit(mdecValueBaseUnit)
                End If
                ' After leaving the mode, Value writes convert immediately and setter calls are no
                ' longer counted.
                mboolDeserializing = False
                mintPropertiesDeserialized = 0
            End If
        End If
    End Sub
    Protected mboolDeserializing As Boolean = False
    Protected mintPropertiesDeserialized As Integer = 0


    ''' <summary>
    ''' Setting the enthalpy leaves the stored t/h value alone, so energy-unit readings shift with
    ''' it. For example, 10 t/h reads as 6.269 MW at 2257 and as 7.778 MW after setting 2800.
    ''' </summary>
    Public Property Enthalpie As Decimal
        Get
            Return mdecEnthalpie
        End Get
        Set(value As Decimal)
            mdecEnthalpie = value
            ConvertFromDeserialization()
        End Set
    End Property
    ''' <summary>
    ''' The initializer runs before each constructor body's own assignment, so constructors that
    ''' never set the enthalpy keep DEFAULT_ENTHALPIE.
    ''' </summary>
    Protected mdecEnthalpie As Decimal = DEFAULT_ENTHALPIE


    ''' <summary>
    ''' Reads the value in t/h and passes it to MassFlow's t/h unit. The enthalpy is not carried
    ''' over.
    ''' </summary>
    Public Function ToMassFlow() As MassFlow
        Dim tmpdec As Decimal = Me(Unit.MetricTonPerHour)
        Return New MassFlow(tmpdec, MassFlow.Unit.MetricTonPerHour)
    End Function
    ''' <summary>
    ''' Diagnostic text of the raw internal state with ten decimals. A current unit is required
    ''' because its Denotation is read.
    ''' </summary>
    Public Function Debug() As String
        Return "ValueBaseUnit = " & Me.mdecValueBaseUnit.ToString("N10") & " Enthalpie = " & Me.mdecEnthalpie.ToString("N10") & " CurrentUnit = " & Me.mobjCurrentUnit.Denotation
    End Function
    Public Overrides Function ToString() As String
        ' Without a unit, only the raw base number is shown.
        If mobjCurrentUnit Is Nothing Then Return mdecValueBaseUnit.ToString
        ' Shows 2 + DecimalPrecisionBonus decimals in the current unit (3 for GJ/h and MW),
        ' followed by the enthalpy and the t/h base value with 2 decimals each.
        Return (FormatNumber(Me(mobjCurrentUnit), 2 + mobjCurrentUnit.DecimalPrecisionBonus, Nothing) & mobjCurrentUnit.Symbol & " @ Enthalpie=" & FormatNumber(mdecEnthalpie, 2, Nothing) & " Base unit=" & FormatNumber(mdecValueBaseUnit, 2, Nothing) & Me.GetBaseUnit.Symbol)
    End Function

    ''' <summary>
    ''' Mixes this flow with others. The result's value is the plain sum of all values in this
    ''' measure's current unit, and its enthalpy is the mean of the enthalpies weighted by those
    ''' values. Example in t/h: 10 at 2000 plus 30 at 3000 gives 110000 / 40 = 2750, so the result
    ''' is 40 t/h at 2750.
    ''' </summary>
    Public Shadows Function Add(ByVal ParamArray Flows() As SteamProduction) As SteamProduction
        Dim TmpDec As Decimal = Me(mobjCurrentUnit)
        ' tmpdenomi starts with this flow's value and ends as the sum, so it serves both as the
        ' weight total and as the result's value.
        Dim tmpdenomi As Decimal = Me(mobjCurrentUnit)
        Dim SumEnt As Decimal = Me.Enthalpie
        Dim RESULTENT As Decimal = Nothing
        ' Any invalid value, whether here or in Flows, returns a MaxValue sentinel in the current
        ' unit at the default enthalpy.
        If Not IsValidNumber(TmpDec) Then Return New SteamProduction(Decimal.MaxValue, DEFAULT_ENTHALPIE, mobjCurrentUnit)
        TmpDec *= Me.Enthalpie
        For Each TmpMesure As SteamProduction In Flows
            If Not IsValidNumber(TmpMesure) Then Return New SteamProduction(Decimal.MaxValue, DEFAULT_ENTHALPIE, mobjCurrentUnit)
            TmpDec += (TmpMesure(mobjCurrentUnit) * TmpMesure.Enthalpie)
            SumEnt += TmpMesure.Enthalpie
            tmpdenomi += TmpMesure(mobjCurrentUnit)
        Next

        ' When IsValidDenominator rejects the summed weights, the enthalpy falls back to the
        ' unweighted mean over this measure and the Flows.Count others, so 2000 and 3000 give
        ' 2500.
        If IsValidDenominator(tmpdenomi) Then
            RESULTENT = TmpDec / tmpdenomi
        Else
            If IsValidNumber(SumEnt) Then
                ' Moyenne arithmetique pure pour Enthalpie
                RESULTENT = SumEnt / (Flows.Count + 1)
            End If
        End If
        ' RESULTENT starts as Nothing, which is 0 for Decimal, so a skipped fallback also ends in
        ' the sentinel.
        If Not IsValidDenominator(RESULTENT) Then
            Return New SteamProduction(Decimal.MaxValue, DEFAULT_ENTHALPIE, mobjCurrentUnit)
        End If
        ' The summed number is read in the current unit at the mixed enthalpy, so for an energy
        ' unit the summed energy rate is kept and the t/h value is recomputed from it.
        Return New SteamProduction(tmpdenomi, RESULTENT, mobjCurrentUnit)
    End Function

    Public Overrides Function Clone() As Object
        Return New SteamProduction(Me)
    End Function

    ''' <summary>
    ''' Used when no enthalpy is given, and by the plain conversions of energy units. At this value,
    ''' 1 t/h reads as about 626.94 kW, 0.62694 MW or 2.257 GJ/h.
    ''' </summary>
    Public Const DEFAULT_ENTHALPIE As Decimal = 2257

    ''' <summary>
    ''' Builds a throwaway measure in From at the given enthalpy and reads it in To, following the
    ''' same compatibility-mode choice as Value(unit). At the default enthalpy, 1 t/h converts to
    ''' about 0.62694 MW. A missing unit returns the MaxValue sentinel.
    ''' </summary>
    Public Overloads Shared Function Convert(ByVal value As Decimal, ByVal From As Unit, ByVal [To] As Unit, Optional Enthalpie As Decimal = DEFAULT_ENTHALPIE) As Decimal
        If (From Is Nothing) Or ([To] Is Nothing) Then Return Decimal.MaxValue
        Dim TmpMesure As New SteamProduction(value, Enthalpie, From)
        Return (TmpMesure([To]))
    End Function
    ''' <summary>
    ''' In this Double overload, NaN enters as the MaxValue sentinel and leaves as NaN, and a
    ''' missing unit returns Decimal.MaxValue widened to Double. Other values pass to the
    ''' constructor as Decimal and come back as Double.
    ''' </summary>
    Public Overloads Shared Function Convert(ByVal value As Double, ByVal From As Unit, ByVal [To] As Unit, Optional Enthalpie As Decimal = DEFAULT_ENTHALPIE) As Double
        If (From Is Nothing) Or ([To] Is Nothing) Then Return Decimal.MaxValue
        Dim TmpMesure As SteamProduction
        If Double.IsNaN(value) Then
            TmpMesure = New SteamProduction(Decimal.MaxValue, Enthalpie, From)
        Else : TmpMesure = New SteamProduction(value, Enthalpie, From)
        End If
        ' Value returns the sentinel unchanged, so this detects the NaN case.
        If TmpMesure.Value = Decimal.MaxValue Then Return Double.NaN
        Return (TmpMesure([To]))
    End Function
End Class

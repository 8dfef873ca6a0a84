' Holds a CO2 emission ratio in kg CO2 per kg of fuel, together with a higher heating value (HHV).
' The nested Co2RatioUnit singletons convert it to and from six display units. Mass-based units
' pass the number through unchanged, while energy-based units multiply or divide by the HHV in
' kJ/kg, so a ratio and its HHV must travel together. The constructor that takes a unit converts
' its input to the base unit once. Value(Unit) converts back on every read, and the current unit
' only decides what ToString shows. UnitConst.NULL and UnitConst.SUPER_LOW are stored as they are
' and skip conversion in both directions.
Imports System.Windows.Forms

Public Class Co2Ratio
    Implements ICloneable

#Region " MEMBRES "

    Public Const Denotation As String = "CO2 Ratio"

    ''' <summary>
    ''' Starts as a zero kJ/kg heat value. The parameterless constructor replaces it, but the
    ''' constructor taking a unit keeps it when a mass unit is given no HHV.
    ''' </summary>
    Protected mobjHHV As LatentHeat = New LatentHeat(0D, LatentHeat.Unit.KiloJouleKilo) 'HHV
    ''' <summary>
    ''' Always in kg CO2/kg, whatever unit the caller works in.
    ''' </summary>
    Protected mdecBaseValue As Decimal = 0
    ''' <summary>
    ''' Only chooses the unit used by ToString and CurrentUnitSymbol. Changing it never rescales
    ''' mdecBaseValue.
    ''' </summary>
    Protected mobjCurrentUnit As Co2RatioUnit = Co2RatioUnit.KilogramPerKilogram
#End Region

#Region " PROPRIÉTÉS "

    ' L'unité de base est toujours la première de la liste dans cette classe
    Public Shared ReadOnly Property GetBaseUnit() As Co2RatioUnit
        Get
            Return Co2RatioUnit.KilogramPerKilogram
        End Get
    End Property

    Public Property CurrentUnitSymbol() As String
        Get
            If mobjCurrentUnit Is Nothing Then
                Return ""
            Else
                Return mobjCurrentUnit.Symbol
            End If
        End Get
        Set(ByVal Value As String)
            ' Matching ignores case. An empty or unmatched symbol leaves the current unit as it
            ' was, and the stored base value is never rescaled.
            If Not String.IsNullOrEmpty(Value) Then
                For Each mobjUnit As Co2RatioUnit In Co2RatioUnit.AllUnits
                    If mobjUnit.Symbol.ToLower.Equals(Value.ToLower) Then
                        mobjCurrentUnit = mobjUnit
                        Exit For
                    End If
                Next
            End If
        End Set
    End Property

    ''' <summary>
    ''' Base Unit Value regardless of Measure Type
    ''' </summary>
    Public Property Value() As Decimal
        Get
            ' Returns the raw kg CO2/kg number, sentinels included, with no HHV involved.
            Return Me.mdecBaseValue
        End Get
        Set(ByVal Value As Decimal)
            ' Setting it bypasses ToBaseUnit, so the caller must already supply kg CO2/kg.
            Me.mdecBaseValue = Value
        End Set
    End Property

    Public Property HHV() As LatentHeat
        Get
            Return mobjHHV
        End Get
        Set(ByVal value As LatentHeat)
            ' Keeps the caller's object itself, whereas the constructors copy the HHV into a new
            ' LatentHeat.
            mobjHHV = value
        End Set
    End Property

    ' Retrieves the equivalent value for the selected Unit 
    ' based on the current base unit value
    Public ReadOnly Property Value(ByVal Unit As Co2RatioUnit) As Decimal
        Get
            ' Sentinel values are returned untouched, so a conversion never scales them into
            ' ordinary numbers.
            If mdecBaseValue = UnitConst.NULL Then
                Return UnitConst.NULL
            ElseIf mdecBaseValue = UnitConst.SUPER_LOW Then
                Return UnitConst.SUPER_LOW
            Else
                If Unit Is Nothing Then
                    Return 0
                ElseIf Not UnitUtil.IsValidDenominator(mobjHHV.Value(LatentHeat.Unit.KiloJouleKilo)) Then
                    If Not Unit.IsMass Then
                        Return UnitConst.NULL
                    Else
                        Return Unit.FromBaseUnit(mdecBaseValue, LatentHeat.OneGigaJoulePerKilo)
                    End If
                Else
                    Return Unit.FromBaseUnit(mdecBaseValue, mobjHHV)
                End If
            End If
        End Get
    End Property
#End Region

#Region " CONSTRUCTEURS "

    Public Sub New()
        mdecBaseValue = 0
        mobjCurrentUnit = Co2RatioUnit.KilogramPerKilogram
        ' Replaces the zero kJ/kg initial HHV with LatentHeat.OneGigaJoulePerKilo.
        mobjHHV = LatentHeat.OneGigaJoulePerKilo()
    End Sub
    Public Sub New(ByVal Value As Decimal)
        Me.New()
        ' The value is taken directly as kg CO2/kg, with no conversion.
        mdecBaseValue = Value
    End Sub

    ' Constructeur de copie
    Public Sub New(ByVal Copie As Co2Ratio)
        ' Runs the defaults first, so a copy whose source HHV is Nothing keeps the default HHV.
        Me.New()
        If Copie Is Nothing Then
            Throw New ArgumentNullException("Copie", "Constructeur de copie de CO2Ratio ne devrait jamais recevoir de parametre nul.")
        Else
            mdecBaseValue = Copie.mdecBaseValue
            ' Units are shared singleton instances, so the reference is shared rather than copied.
            mobjCurrentUnit = Copie.mobjCurrentUnit
            If Not Copie.HHV Is Nothing Then
                ' The HHV is copied, so later changes to the source's HHV object don't reach the
                ' copy.
                mobjHHV = New LatentHeat(Copie.HHV)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Does not call the parameterless constructor, so without an HHV the zero initial HHV remains.
    ''' This is accepted only for mass units, whose conversions ignore the HHV.
    ''' </summary>
    Public Sub New(ByVal Value As Decimal, ByVal HHV As LatentHeat, ByVal Unit As Co2RatioUnit)
        If Unit Is Nothing Then
            Throw New ArgumentNullException("Unit", "New Co2Ratio invalid Unit parameter")
        ElseIf HHV Is Nothing And Not Unit.IsMass Then
            Throw New ArgumentNullException("HHV", "New Co2Ratio invalid HHV parameter")
        Else
            If Not HHV Is Nothing Then mobjHHV = New LatentHeat(HHV)
            If Value = UnitConst.NULL Then
                mdecBaseValue = Value
            ElseIf Value = UnitConst.SUPER_LOW Then
                mdecBaseValue = Value
            Else
                ' Converts from the caller's unit using the copied HHV. Example: 50 kg CO2/GJ with
                ' HHV 50,000 kJ/kg becomes 50 × 50,000 / 1,000,000 = 2.5 kg CO2/kg.
                mdecBaseValue = Unit.ToBaseUnit(Value, mobjHHV)
            End If
            mobjCurrentUnit = Unit
        End If
    End Sub

#End Region

    Public Function Clone() As Object Implements ICloneable.Clone
        ' Delegates to the copy constructor, so the clone gets its own HHV object.
        Return New Co2Ratio(Me)
    End Function

    ''' <summary>
    ''' Two ratios are equal when their base values match and their HHVs are equal by
    ''' LatentHeat.Equals. The current unit is not compared.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If TypeOf obj Is Co2Ratio Then
            With CType(obj, Co2Ratio)
                If mobjHHV.Value = 0 Then
                    Return mdecBaseValue.Equals(.mdecBaseValue) And mobjHHV.Equals(.mobjHHV)
                Else
                    Return mdecBaseValue.Equals(.mdecBaseValue) And mobjHHV.Equals(.HHV)
                End If
            End With
        Else : Return MyBase.Equals(obj)
        End If
    End Function

    Public Overrides Function ToString() As String
        If mobjCurrentUnit Is Nothing Then
            Return mdecBaseValue.ToString
        Else
            ' Shows 2 decimals plus the unit's bonus, so kg CO2/kWh shows 2 + 2 = 4 decimals. The
            ' HHV is always shown in kJ/kg with 2 decimals.
            Return UnitUtil.FormatNumber(Me.Value(mobjCurrentUnit), 2 + mobjCurrentUnit.DecimalPrecisionBonus, Nothing) _
                & mobjCurrentUnit.Symbol & " @ HHV " & UnitUtil.FormatNumber(Me.HHV.Value(LatentHeat.Unit.KiloJouleKilo), 2, Nothing) _
                & " " & LatentHeat.Unit.KiloJouleKilo.Symbol
        End If
    End Function

    ''' <summary>
    ''' Retourne l'unité correspondant au symbole
    ''' </summary>
    Public Shared Function SymbolToUnit(ByVal Symbol As String) As Co2RatioUnit
        ' Unlike the CurrentUnitSymbol setter, this match is case-sensitive. Nothing is returned
        ' when no symbol matches.
        For Each cUnit As Co2RatioUnit In Co2RatioUnit.AllUnits
            If cUnit.Symbol.Equals(Symbol) Then Return cUnit
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Assigns the unit's symbols to a Windows Combobox in either some specific predefined groups
    ''' or with some default unit selected by default if an unit is proposed
    ''' </summary>
    Public Shared Sub FeedUnitsToComboBox(ByVal Combo As ComboBox, Optional ByVal GroupingIndex As Integer = 0, Optional ByVal DefaultUnit As Co2RatioUnit = Nothing)
        If Combo Is Nothing Then
            Throw New ArgumentNullException("Combo", "Combo param cannot be null")
        Else
            Combo.Items.Clear()
            ' Group indexes follow Co2RatioUnit.Grouping.
            Dim mlstUnits As List(Of Co2RatioUnit) = Co2RatioUnit.Grouping(GroupingIndex)
            For Each mobjUnit As Co2RatioUnit In mlstUnits
                Combo.Items.Add(mobjUnit.Symbol)
            Next
            If DefaultUnit Is Nothing Then
                ' With no default given, the first unit of the group is selected.
                Combo.SelectedItem = mlstUnits(0).Symbol
            Else
                ' A default outside the chosen group is ignored, so nothing is selected after the
                ' Clear.
                If mlstUnits.Contains(DefaultUnit) Then
                    Combo.SelectedItem = DefaultUnit.Symbol
                End If
            End If
        End If
    End Sub

    Public Shared Function IsValidNumber(ByVal Value As Co2Ratio) As Boolean
        If Value Is Nothing Then
            Return False
        ElseIf Value.Value = UnitConst.NULL Then
            Return False
        ElseIf Value.Value = UnitConst.SUPER_LOW Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Shared Function AreValidNumbers(ByVal ParamArray Values As Co2Ratio()) As Boolean
        If Values Is Nothing Then
            Return False
        Else
            ' Stops at the first missing or sentinel entry. An empty array passes and returns
            ' True.
            For Each mobjMesure As Co2Ratio In Values
                If mobjMesure Is Nothing Then
                    Return False
                ElseIf Not IsValidNumber(mobjMesure) Then
                    Return False
                End If
            Next
            Return True
        End If
    End Function

#Region " CLASSE C02RATIOUNIT "

    ''' <summary>
    ''' The constructor is private, so only the nested classes below can derive from it and the six
    ''' shared fields are the only units. They are compared by reference, for example by
    ''' List.Contains.
    ''' </summary>
    Public MustInherit Class Co2RatioUnit

#Region " MEMBRES "

        Protected mstrSymbol As String
        Protected mstrDenotation As String
        Protected mintDecimalPrecisionBonus As Integer = 0 'Supplément de précision, par rapport au système par défaut
        ''' <summary>
        ''' Set for kg CO2/kg and lb CO2/lb, the units that need no HHV. Value(Unit) returns NULL
        ''' for the other units when the HHV is not a valid denominator.
        ''' </summary>
        Protected mboolIsMass As Boolean = False  ' Est-ce que cette unité se passe du HHV pour les conversions 

#End Region

#Region " LISTE DES INSTANCES "

        ''' <summary>
        ''' Each unit exists once here, and Grouping and the combo box rely on these same instances.
        ''' </summary>
        Public Shared KilogramPerKilogram As Co2RatioUnit = New mKilogramPerKilogram
        Public Shared PoundsPerPounds As Co2RatioUnit = New mPoundsPerPounds
        Public Shared KiloPerGigaJoule As Co2RatioUnit = New mKiloPerGigaJoule
        Public Shared KiloPerKiloWattHour As Co2RatioUnit = New mKiloPerKiloWattHour
        Public Shared GramPerKiloWattHour As Co2RatioUnit = New mGramPerKiloWattHour
        Public Shared PoundsPerMMBtu As Co2RatioUnit = New mPoundsPerMMBtu

        Public Shared Function AllUnits() As List(Of Co2RatioUnit)
            ' Kilogram per kilogram comes first because it is the base unit. A new list is built
            ' on each call, so callers may change it freely.
            Return New List(Of Co2RatioUnit) From {
                Co2RatioUnit.KilogramPerKilogram,
                Co2RatioUnit.PoundsPerPounds,
                Co2RatioUnit.KiloPerGigaJoule,
                Co2RatioUnit.PoundsPerMMBtu,
                Co2RatioUnit.KiloPerKiloWattHour,
                Co2RatioUnit.GramPerKiloWattHour
            }
        End Function

        Public Shared Function Grouping(ByVal Index As Integer) As List(Of Co2RatioUnit)
            Dim mlstUnits As New List(Of Co2RatioUnit)
            ' Index 1 or lower gives every unit. Index 2 gives the two mass units, 3 the kilogram
            ' and gram units, 4 the two pound units, and 5 the four energy-based units. Any index
            ' above 5 gives an empty list.
            If Index <= 1 Then
                Return Co2RatioUnit.AllUnits
            Else
                Select Case Index
                    Case 2
                        mlstUnits.Add(Co2RatioUnit.KilogramPerKilogram)
                        mlstUnits.Add(Co2RatioUnit.PoundsPerPounds)
                    Case 3
                        mlstUnits.Add(Co2RatioUnit.KilogramPerKilogram)
                        mlstUnits.Add(Co2RatioUnit.KiloPerGigaJoule)
                        mlstUnits.Add(Co2RatioUnit.KiloPerKiloWattHour)
                        mlstUnits.Add(Co2RatioUnit.GramPerKiloWattHour)
                    Case 4
                        mlstUnits.Add(Co2RatioUnit.PoundsPerPounds)
                        mlstUnits.Add(Co2RatioUnit.PoundsPerMMBtu)
                    Case 5
                        mlstUnits.Add(Co2RatioUnit.KiloPerGigaJoule)
                        mlstUnits.Add(Co2RatioUnit.PoundsPerMMBtu)
                        mlstUnits.Add(Co2RatioUnit.KiloPerKiloWattHour)
                        mlstUnits.Add(Co2RatioUnit.GramPerKiloWattHour)
                End Select
                Return mlstUnits
            End If
        End Function

#End Region

#Region " CONSTANTES "

        'Constante 1 Gigajoule = 1 000 000 Kilojoules
        Private Const KILOJOULE_TO_GIGAJOULE As Decimal = 1000000D

        'Constante 1 Kilowattheure = 0,0036 Gigajoule
        Private Const KILOWATT_TO_GIGAJOULE As Decimal = 0.0036D

        'Constante 1 kilogramme = 1000 grammes
        Private Const GRAM_TO_KILOGRAM As Decimal = 1000D

#End Region

#Region " Constructeur "

        Private Sub New(ByVal Symbol As String, ByVal Denotation As String, ByVal IsMass As Boolean)
            mstrSymbol = Symbol
            mstrDenotation = Denotation
            mboolIsMass = IsMass
        End Sub

#End Region

#Region " PROPRIÉTÉS "

        Public ReadOnly Property Symbol() As String
            Get
                Return mstrSymbol
            End Get
        End Property

        Public ReadOnly Property DecimalPrecisionBonus() As Integer
            Get
                ' Added to the two decimals ToString uses for this unit.
                Return mintDecimalPrecisionBonus
            End Get
        End Property

#End Region

#Region " MÉTHODES "

        ''' <summary>
        ''' Retourne le symbole
        ''' </summary>
        Public Overrides Function ToString() As String
            Return mstrSymbol
        End Function

#Region " PROPRIÉTÉS D'IDENTIFICATION "

        Public ReadOnly Property IsMass() As Boolean
            Get
                Return mboolIsMass
            End Get
        End Property

#End Region

#Region " CONVERSION "

        ''' <summary>
        ''' Both conversions take an HHV even though mass units ignore it. Energy-based units throw
        ''' ArgumentNullException when it is Nothing, directly or through KiloPerGigaJoule.
        ''' </summary>
        Public MustOverride Function ToBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat) As Decimal

        Public MustOverride Function FromBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat) As Decimal

#End Region

#End Region

        Protected NotInheritable Class mKilogramPerKilogram
            Inherits Co2RatioUnit

            Public Sub New()
                MyBase.New("kg CO2/kg", "KilogramPerKilogram", True)
            End Sub

            ''' <summary>
            ''' Identity, since this is the base unit and needs no HHV.
            ''' </summary>
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat) As Decimal
                Return Value
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat) As Decimal
                Return Value
            End Function
        End Class

        Protected NotInheritable Class mPoundsPerPounds
            Inherits Co2RatioUnit

            Public Sub New()
                MyBase.New("lb CO2/lb", "mPoundsPerPounds", True)
            End Sub

            ''' <summary>
            ''' Returned unchanged, because a mass-for-mass ratio is the same number in pounds as in
            ''' kilograms.
            ''' </summary>
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat) As Decimal
                Return Value
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat) As Decimal
                Return Value
            End Function
        End Class

        Protected NotInheritable Class mKiloPerGigaJoule
            Inherits Co2RatioUnit

            Public Sub New()
                MyBase.New("kg CO2/GJ", "mKiloPerGigaJoule", False)
            End Sub

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat) As Decimal
                If HHV Is Nothing Then
                    Throw New ArgumentNullException("HHV", mstrSymbol & " CO2Ratio unit doit avoir une valeur non nulle pour le HHV")
                Else
                    ' A zero HHV returns 0 rather than dividing by zero.
                    If HHV.Value(LatentHeat.Unit.KiloJouleKilo) <> 0 Then
                        ' Example: 2.5 kg CO2/kg with HHV 50,000 kJ/kg gives 2.5 × 1,000,000 /
                        ' 50,000 = 50 kg CO2/GJ.
                        Return (Value * KILOJOULE_TO_GIGAJOULE) / HHV.Value(LatentHeat.Unit.KiloJouleKilo)
                    Else : Return 0
                    End If
                End If
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat) As Decimal
                If HHV Is Nothing Then
                    Throw New ArgumentNullException("HHV", mstrSymbol & " CO2Ratio unit doit avoir une valeur non nulle pour le HHV")
                Else
                    ' Nothing is divided by the HHV here, so a zero HHV simply yields 0.
                    Return (Value * HHV.Value(LatentHeat.Unit.KiloJouleKilo)) / KILOJOULE_TO_GIGAJOULE
                End If
            End Function
        End Class

        Protected NotInheritable Class mPoundsPerMMBtu
            Inherits Co2RatioUnit

            Public Sub New()
                MyBase.New("lb CO2/MMBtu", "mPoundsPerMMBtu", False)
            End Sub

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat) As Decimal
                If HHV Is Nothing Then
                    Throw New ArgumentNullException("HHV", mstrSymbol & " CO2Ratio unit doit avoir une valeur non nulle pour le HHV")
                Else
                    ' Scales kg to lb by 2.2046 and per GJ to per MMBtu by 1.05506. Example: 50 kg
                    ' CO2/GJ gives about 116.30 lb CO2/MMBtu.
                    Return KiloPerGigaJoule.FromBaseUnit(Value, HHV) * 2.2046D * 1.05506D
                End If
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat) As Decimal
                If HHV Is Nothing Then
                    Throw New ArgumentNullException("HHV", mstrSymbol & " CO2Ratio unit doit avoir une valeur non nulle pour le HHV")
                Else
                    ' Divides by the same two factors before going to the base unit, so a round
                    ' trip returns the starting value up to decimal rounding.
                    Return (KiloPerGigaJoule.ToBaseUnit(Value, HHV) / 2.2046D) / 1.05506D
                End If
            End Function
        End Class

        Protected NotInheritable Class mKiloPerKiloWattHour
            Inherits Co2RatioUnit

            Public Sub New()
                MyBase.New("kg CO2/kWh", "KiloPerKiloWattHour", False)
                ' Per-kWh values are small, so two extra decimals are shown.
                mintDecimalPrecisionBonus = 2
            End Sub

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat) As Decimal
                ' Scaling by 0.0036 before the kg/GJ step turns per GJ into per kWh. Example: base
                ' 2.5 with HHV 50,000 gives 2.5 × 0.0036 × 1,000,000 / 50,000 = 0.18 kg CO2/kWh.
                Return KiloPerGigaJoule.FromBaseUnit(Value * KILOWATT_TO_GIGAJOULE, HHV)
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat) As Decimal
                ' Inverse path: 0.18 / 0.0036 = 50 kg CO2/GJ, which then becomes 2.5 kg CO2/kg.
                Return KiloPerGigaJoule.ToBaseUnit(Value / KILOWATT_TO_GIGAJOULE, HHV)
            End Function
        End Class

        Protected NotInheritable Class mGramPerKiloWattHour
            Inherits Co2RatioUnit

            Public Sub New()
                MyBase.New("g CO2/kWh", "GramPerKiloWattHour", False)
                mintDecimalPrecisionBonus = 0
            End Sub

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat) As Decimal
                ' Grams are 1000 times the kg CO2/kWh result, so 0.18 becomes 180.
                Return KiloPerKiloWattHour.FromBaseUnit(Value, HHV) * 1000
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal, ByVal HHV As LatentHeat) As Decimal
                Return KiloPerKiloWattHour.ToBaseUnit(Value, HHV) / 1000
            End Function
        End Class

    End Class

#End Region

End Class

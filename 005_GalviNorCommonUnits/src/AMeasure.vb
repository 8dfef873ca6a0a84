' Defines the common base for physical measures: one Decimal stored in the measure's base unit,
' plus the unit it is currently shown in. Values enter through the constructors, UpdateProperties
' or the Value setter and are converted with the unit's ToBaseUnit. They are read back through the
' default Item property and the unit's FromBaseUnit. The two markers UnitUtil.NaN and
' UnitUtil.THRESHOLD skip conversion in both directions. Ordering, operator = and hashing use only
' the stored base value, while Equals can also require matching unit symbols.
Imports System.ComponentModel
Imports System.Xml.Serialization

''' <summary>
''' The XmlInclude list lets XmlSerializer write and read a derived measure stored in a member typed
''' as AMeasure, with its runtime type recorded in the XML.
''' </summary>
<Serializable(),
 XmlInclude(GetType(Temperature)),
 XmlInclude(GetType(DeltaTemperature)),
 XmlInclude(GetType(CoolingLoad)),
 XmlInclude(GetType(Density)),
 XmlInclude(GetType(ElectricPower)),
 XmlInclude(GetType(HeatLoad)),
 XmlInclude(GetType(LatentHeat)),
 XmlInclude(GetType(MassFlow)),
 XmlInclude(GetType(MassCost)),
 XmlInclude(GetType(MassCostTime)),
 XmlInclude(GetType(VolumeFlowGas)),
 XmlInclude(GetType(VolumeFlowLiquid)),
 XmlInclude(GetType(AbstractVolumeFlow)),
 XmlInclude(GetType(MolecularWeight)),
 XmlInclude(GetType(Pressure)),
 XmlInclude(GetType(PressureDrop)),
 XmlInclude(GetType(Surface)),
 XmlInclude(GetType(SpecificConsumptionCompressedAir)),
 XmlInclude(GetType(SpecificConsumptionRefrigeration)),
 XmlInclude(GetType(SpecificHeat)),
 XmlInclude(GetType(SteamProduction)),
 XmlInclude(GetType(Temperature)),
 XmlInclude(GetType(DryWet)),
 XmlInclude(GetType(HeatCapacityFlowRate)),
 XmlInclude(GetType(HeatTransferCoefficient)),
 XmlInclude(GetType(FuelConsumption)),
 XmlInclude(GetType(Length)),
 XmlInclude(GetType(Percentage)),
 XmlInclude(GetType(Distance)),
 CLSCompliant(True)>
Public MustInherit Class AMeasure
    Implements ICloneable
    Implements IComparable
    Implements INotifyPropertyChanged


#Region "Notify events"
    Public Event PropertyChanged(ByVal obj As Object, ByVal e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged

#End Region

#Region "Attributs d'instance"
    ''' <summary>
    ''' The value in the measure's base unit; NaN and THRESHOLD are stored as they are, not
    ''' converted.
    ''' </summary>
    Protected mdecValueBaseUnit As Decimal
    ''' <summary>
    ''' The unit used for display and for the parameterless Value; it starts as the unit passed to
    ''' the constructor.
    ''' </summary>
    Protected mobjCurrentUnit As AUnit
#End Region

#Region "Constantes"
    Private Const STR_EXCEPTION_MESSAGE_FORMAT As Integer = 105
    ''' <summary>
    ''' Placeholder {0} takes the unit and {1} the measure.
    ''' </summary>
    Private Shared ExceptionMessageFormat As String = "{0} is not a valid unit for {1}"
#End Region

#Region "Public shared properties"
    ''' <summary>
    ''' Shared by all instances and all measure types in the process, so setting it through any
    ''' class changes it everywhere.
    ''' </summary>
    Protected Shared mboolCompatibilityMode As Boolean = False
    Public Shared Property CompatibilityMode As Boolean
        Get
            Return mboolCompatibilityMode
        End Get
        Set(ByVal value As Boolean)
            mboolCompatibilityMode = value
        End Set
    End Property

#End Region

#Region "Clone"
    Public MustOverride ReadOnly Property GetBaseUnit() As AMeasure.Unit

    Public MustOverride Function Clone() As Object Implements ICloneable.Clone
#End Region


#Region "Propriétés publiques"
    Public Property Value() As Decimal
        Get
            ' Goes through the default Item property, so a derived class's own Value(unit) rules
            ' apply to the current unit too.
            Return Me(mobjCurrentUnit)
        End Get
        Set(ByVal value As Decimal)
            ' With no current unit the number is stored unconverted; otherwise it is taken as
            ' being in the current unit and converted to the base unit.
            If mobjCurrentUnit Is Nothing Then
                mdecValueBaseUnit = value
            Else
                UpdateProperties(value, CType(mobjCurrentUnit, AMeasure.Unit))
            End If
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Value"))
        End Set
    End Property

    Public ReadOnly Property Value(ByVal unit As AUnit) As Decimal
        Get
            ' The markers come back unchanged whatever unit is asked for, so NaN
            ' (Decimal.MaxValue) is never passed through a FromBaseUnit formula.
            If mdecValueBaseUnit = UnitUtil.NaN Then
                Return UnitUtil.NaN
            ElseIf mdecValueBaseUnit = UnitUtil.THRESHOLD Then
                Return UnitUtil.THRESHOLD
            ElseIf unit Is Nothing Then
                Return 0
            Else
                Return unit.FromBaseUnit(Me.mdecValueBaseUnit)
            End If
        End Get
    End Property

    Public ReadOnly Property Value(ByVal unit As AMeasure.Unit, ByVal Decimales As Integer) As Decimal
        Get
            If mdecValueBaseUnit = UnitUtil.NaN Then
                Return UnitUtil.NaN
            Else
                ' Math.Round uses banker's rounding by default, so 2.345 at 2 decimals gives 2.34.
                ' THRESHOLD (Decimal.MinValue) has no fraction and passes through unchanged.
                Return Math.Round(Value(CType(unit, AUnit)), Decimales)
            End If
        End Get
    End Property

    ''' <summary>
    ''' m(unit) reads the measure in unit through the Value(unit) of the measure's own class, so
    ''' the density-, enthalpie- and mole-aware families are read with their own rules.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal unit As AUnit) As Decimal
        Get
            Return CObj(Me).Value(unit)
        End Get
    End Property

    Public Property CurrentUnitDenotation() As String
        Get
            Return mobjCurrentUnit.Denotation
        End Get
        Set(ByVal value As String)
            ' Matching is case-insensitive over every unit of the current unit's family. If
            ' nothing matches, the unit stays as it was, but the change event is still raised.
            For Each Unit As AUnit In CType(mobjCurrentUnit, AUnit).AllUnits
                If Unit.Denotation.ToLower.Equals(value.ToLower) Then
                    mobjCurrentUnit = Unit
                    ' The markers stay as they are.
                    If UnitUtil.IsValidNumber(Me.mdecValueBaseUnit) Then Me.mdecValueBaseUnit = mobjCurrentUnit.ToBaseUnit(Me.mdecValueBaseUnit)
                    Exit For
                End If
            Next
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("CurrentUnitDenotation"))
        End Set
    End Property

    ''' <summary>
    ''' Left out of XML, so serialization restores the unit through CurrentUnitDenotation.
    ''' </summary>
    <XmlIgnore()>
    Public Property CurrentUnitSymbol() As String
        Get
            Return mobjCurrentUnit.Symbol
        End Get
        Set(ByVal value As String)
            ' A null or empty symbol changes nothing and raises no event.
            If Not String.IsNullOrEmpty(value) Then
                For Each Unit As AUnit In CType(mobjCurrentUnit, AUnit).AllUnits
                    If Unit.Symbol.ToLower.Equals(value.ToLower) Then
                        ' Only the unit is swapped; the base value is kept, so Value now reads the
                        ' same quantity expressed in the new unit.
                        mobjCurrentUnit = Unit
                        Exit For
                    End If
                Next
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("CurrentUnitSymbol"))
            End If
        End Set
    End Property

    Public ReadOnly Property CurrentUnitDecimalPrecisionBonus() As Integer
        Get
            Return mobjCurrentUnit.DecimalPrecisionBonus
        End Get
    End Property

#End Region

#Region "Constructors"

    ''' <summary>
    ''' The unit passed in becomes the current unit, and Value is read as being in that unit. For
    ''' example, a Value of 10 in a unit whose ToBaseUnit multiplies by 1000 stores 10000.
    ''' </summary>
    Public Sub New(ByVal Value As Decimal, ByVal BaseUnit As Unit)
        If BaseUnit Is Nothing Then
            Throw New ArgumentNullException("BaseUnit is nothing")
        End If
        mobjCurrentUnit = BaseUnit
        If Value = UnitUtil.NaN Then
            mdecValueBaseUnit = Value
        ElseIf Value = UnitUtil.THRESHOLD Then
            mdecValueBaseUnit = Value
        Else
            mdecValueBaseUnit = BaseUnit.ToBaseUnit(Value)
        End If
    End Sub

    Public Sub New(ByVal Base As AMeasure, ByVal Proposed As AMeasure)
        ' Both arguments must be non-null. The result takes Base's current unit, and the
        ' difference of the base values is read in it. A THRESHOLD Proposed against a NaN Base
        ' overflows Decimal in the subtraction and throws OverflowException.
        Me.New(Base.mobjCurrentUnit.FromBaseUnit(Proposed.mdecValueBaseUnit - Base.mdecValueBaseUnit), CType(Base.mobjCurrentUnit, AMeasure.Unit))
    End Sub

#End Region

#Region "Méthodes Public"

    ''' <summary>
    ''' The number and the symbol are joined with no space between them.
    ''' </summary>
    Public Overrides Function ToString() As String
        If mobjCurrentUnit Is Nothing Then
            Return Me.mdecValueBaseUnit.ToString()
        Else
            Return Me(mobjCurrentUnit).ToString() & mobjCurrentUnit.ToString()
        End If
    End Function

#Region "Implémentation de IEquatable<AMeasure>"

    ''' <summary>
    ''' Only the base values are compared; units are ignored. Two Nothing operands are equal, and a
    ''' single Nothing operand is unequal.
    ''' </summary>
    Public Shared Operator =(ByVal m1 As AMeasure, ByVal m2 As AMeasure) As Boolean
        If m1 Is Nothing And m2 Is Nothing Then
            Return True
        ElseIf m1 IsNot Nothing And m2 IsNot Nothing Then
            Return m1.mdecValueBaseUnit = m2.mdecValueBaseUnit
        End If
        Return False
    End Operator

    Public Overloads Function Equals(ByVal other As AMeasure) As Boolean
        If (other Is Nothing) Then
            Return False
        End If
        ' Unlike operator =, the same quantity held in two different current units is not Equal
        ' here.
        If Not Me.CurrentUnitSymbol.Equals(other.CurrentUnitSymbol) Then
            Return False
        End If
        If Not Me.mdecValueBaseUnit.Equals(other.mdecValueBaseUnit) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Compare le symbole d'unité (si demandé) et la valeur dans l'unité de base
    ''' </summary>
    ''' <param name="DecimalPrecision">Nombre de décimales devant être comparées (-1 pour une comparaison exacte)</param>
    Public Overloads Function Equals(ByVal other As AMeasure, ByVal DecimalPrecision As Integer, ByVal CompareCurrentSymbol As Boolean) As Boolean
        If (other Is Nothing) Then
            Return False
        End If
        If CompareCurrentSymbol AndAlso Not Me.CurrentUnitSymbol.Equals(other.CurrentUnitSymbol) Then
            Return False
        End If
        ' With a precision such as 2, base values within 0.01 of each other match; markers match
        ' only themselves.
        If DecimalPrecision = -1 Then 'Comparaison exacte
            Return Me.mdecValueBaseUnit.Equals(other.mdecValueBaseUnit)
        Else
            If Not UnitUtil.AreAlmostEqual(Me.mdecValueBaseUnit, other.mdecValueBaseUnit, DecimalPrecision) Then
                Return False
            End If
        End If
        Return True
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If TypeOf obj Is AMeasure Then
            Return Equals(CType(obj, AMeasure))
        ElseIf TypeOf obj Is Decimal Then
            Return mdecValueBaseUnit.Equals(CType(obj, Decimal))
        End If
        Return False
    End Function

    Public Shared Operator <>(ByVal m1 As AMeasure, ByVal m2 As AMeasure) As Boolean
        Return Not (m1 = m2)
    End Operator

    ''' <summary>
    ''' The ordering operators dereference both operands, so Nothing throws NullReferenceException.
    ''' NaN (Decimal.MaxValue) sorts above every value, and THRESHOLD (Decimal.MinValue) sorts below
    ''' every value.
    ''' </summary>
    Public Shared Operator <(ByVal m1 As AMeasure, ByVal m2 As AMeasure) As Boolean
        Return m1.mdecValueBaseUnit < m2.mdecValueBaseUnit
    End Operator

    Public Shared Operator <=(ByVal m1 As AMeasure, ByVal m2 As AMeasure) As Boolean
        Return m1.mdecValueBaseUnit <= m2.mdecValueBaseUnit
    End Operator

    Shared Operator >(ByVal m1 As AMeasure, ByVal m2 As AMeasure) As Boolean
        Return m1.mdecValueBaseUnit > m2.mdecValueBaseUnit
    End Operator

    Shared Operator >=(ByVal m1 As AMeasure, ByVal m2 As AMeasure) As Boolean
        Return m1.mdecValueBaseUnit >= m2.mdecValueBaseUnit
    End Operator

#End Region

#Region "Autres méthodes Public"

    Public Overrides Function GetHashCode() As Integer
        ' Built from the base value alone, so measures that are equal under operator = share a
        ' hash code even when their units differ.
        Return mdecValueBaseUnit.GetHashCode
    End Function

    ''' <summary>
    ''' Cette fonction retourne : 
    ''' -1 si currentMeasure &lt; targetMeasure (valeurs dans l'unité de base),
    ''' 0 si currentMeasure = targetMeasure ou targetMeasure is Nothing
    ''' 1 si currentMeasure &gt; targetMeasure
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Dim targetMeasure As AMeasure = TryCast(obj, AMeasure)
        ' Any object that is not an AMeasure, including Nothing, compares as equal.
        If targetMeasure Is Nothing Then
            Return 0
        ElseIf Me.mdecValueBaseUnit < targetMeasure.mdecValueBaseUnit Then
            Return -1
        ElseIf Me.mdecValueBaseUnit > targetMeasure.mdecValueBaseUnit Then
            Return 1
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Works like the first constructor, but on an existing instance and with no PropertyChanged
    ''' event. The unit is set before the value is converted.
    ''' </summary>
    Public Sub UpdateProperties(ByVal Value As Decimal, ByVal Unit As AMeasure.Unit)
        If Unit Is Nothing Then
            Throw New InvalidOperationException("BaseUnit is nothing")
        End If
        mobjCurrentUnit = Unit
        If Value = UnitUtil.NaN Then
            mdecValueBaseUnit = Value
        ElseIf Value = UnitUtil.THRESHOLD Then
            mdecValueBaseUnit = Value
        Else
            mdecValueBaseUnit = Unit.ToBaseUnit(Value)
        End If
    End Sub

#End Region


#End Region

#Region "Unit"
    ''' <summary>
    ''' Base for each measure's unit classes; it adds shared constants to AUnit.
    ''' </summary>
    Public MustInherit Class Unit
        Inherits AUnit
#Region "Constantes"
        Protected Const CUBICMETRE_TO_CUBICFEET As Decimal = 35.31466247D
        ''' <summary>
        ''' "No value" markers returned by the Convert functions: the same as UnitUtil.NaN, and its
        ''' Double form.
        ''' </summary>
        Public Const mdecNull As Decimal = Decimal.MaxValue
        ''' <summary>
        ''' The Double form of the Decimal marker. It is not Double.NaN, so it has to be compared by
        ''' value.
        ''' </summary>
        Public Const mdblNull As Double = CDbl(Decimal.MaxValue)
#End Region

        Protected Sub New(ByVal Symbol As String, ByVal Denotation As String)
            MyBase.New(Symbol, Denotation)
        End Sub

        Protected Sub New(ByVal SymbolIndex As Integer, ByVal Denotation As String)
            MyBase.New(SymbolIndex, Denotation)
        End Sub

    End Class
#End Region

End Class

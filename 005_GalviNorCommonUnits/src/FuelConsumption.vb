Option Strict On
Imports System.Runtime.InteropServices

Imports GalviNor.Common.Units.AUnit
Imports GalviNor.Common.Units.UnitUtil

''' <summary>
''' Fuel Consumption Rate measurement class.
''' Internals operations are performed in "International System of Units" /base Unit = Gigajoule /
''' </summary>
<Serializable()>
Public Class FuelConsumption

    Inherits AMeasure

    ''' <summary>
    ''' Name for this measure type. Unit names come from each nested unit's own constructor.
    ''' </summary>
    Public Const Denotation As String = "Fuel consumption"

#Region " * Fields * "

    ''' <summary>
    ''' Fuel consumption rate calculation
    ''' </summary>
    Private mobjFlow As MassFlow = New MassFlow(0, MassFlow.Unit.KiloPerSecond)

    Private mboolCalculateFuelFlow As Boolean = False
#End Region

#Region " * Properties * "

    ''' <summary>
    '''Retrieve or set the mass flow information.
    ''' </summary>
    Public Property Flow() As MassFlow
        Get
            Return mobjFlow
        End Get
        Set(value As MassFlow)
            mobjFlow = value
        End Set
    End Property

    ''' <summary>
    ''' Retrieve this unit base unit.
    ''' </summary>
    Public Overrides ReadOnly Property GetBaseUnit() As AMeasure.Unit
        Get
            ' Must name the same unit as Unit.BaseUnit. Every factor in the nested units
            ' assumes the stored amount is in gigajoules.
            Return FuelConsumption.Unit.BaseUnit
        End Get
    End Property

#End Region


#Region "* Constructors *"
    ''' <summary>
    ''' A parameterless instance holds 0 GJ.
    ''' </summary>
    Public Sub New()
        Me.New(0)
    End Sub
    ''' <summary>
    ''' The value is taken as gigajoules, with no conversion.
    ''' </summary>
    Public Sub New(ByVal Value As Decimal)
        MyBase.New(Value, FuelConsumption.Unit.BaseUnit)
        mboolCalculateFuelFlow = False
    End Sub

    Public Sub New(ByVal Value As Decimal, Unit As FuelConsumption.Unit)
        MyBase.New(Value, Unit)
        mboolCalculateFuelFlow = False
    End Sub

    ''' <summary>
    ''' Only the value and the current unit are carried over. Flow is not copied, so the copy
    ''' gets the zero MassFlow from the field initializer.
    ''' </summary>
    Public Sub New(ByVal copie As FuelConsumption)
        Me.New(copie.Value, CType(copie.mobjCurrentUnit, FuelConsumption.Unit))
    End Sub

#End Region

#Region "* Overrides *"
    ''' <summary>
    ''' Clone goes through the copy constructor, so the clone keeps the source's unit but not
    ''' its Flow.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Return (New FuelConsumption(Me))
    End Function

#End Region

#Region "* Arithmetic opeation *"

    ''' <summary>
    ''' The result is built in this object's current unit, whatever units the operands use. With
    ''' no arguments the result equals this value. A sum beyond the Decimal range throws
    ''' OverflowException rather than giving the marker.
    ''' </summary>
    Public Function Add(ParamArray Fuels As FuelConsumption()) As FuelConsumption
        Dim decResult As Decimal = Me(mobjCurrentUnit)
        ' An invalid value on this object is returned as it is, so whichever marker it holds
        ' survives. An invalid operand always gives Decimal.MaxValue instead.
        If Not IsValidNumber(decResult) Then Return New FuelConsumption(decResult, CType(mobjCurrentUnit, FuelConsumption.Unit))
        For Each g As FuelConsumption In Fuels
            ' Stops at the first invalid operand, and later operands are not looked at.
            If Not IsValidNumber(g) Then Return New FuelConsumption(Decimal.MaxValue, CType(mobjCurrentUnit, FuelConsumption.Unit))
            ' Each operand is read in this object's unit before adding, so the running total
            ' never mixes units.
            decResult += g(mobjCurrentUnit)
        Next
        Return New FuelConsumption(decResult, CType(mobjCurrentUnit, FuelConsumption.Unit))
    End Function
    ''' <summary>
    ''' Same rules as Add. Operands are taken away from this value in the order given, and the
    ''' result is in this object's unit.
    ''' </summary>
    Public Function Substract(ParamArray Fuels As FuelConsumption()) As FuelConsumption
        Dim decResult As Decimal = Me(mobjCurrentUnit)
        If Not IsValidNumber(decResult) Then Return New FuelConsumption(decResult, CType(mobjCurrentUnit, FuelConsumption.Unit))
        For Each g As FuelConsumption In Fuels
            If Not IsValidNumber(g) Then Return New FuelConsumption(Decimal.MaxValue, CType(mobjCurrentUnit, FuelConsumption.Unit))
            decResult -= g(mobjCurrentUnit)
        Next
        Return New FuelConsumption(decResult, CType(mobjCurrentUnit, FuelConsumption.Unit))
    End Function

#End Region

#Region "* Operator Overloading *"
    'Arithmetic operator
    Public Shared Operator +(Value1 As FuelConsumption, Value2 As FuelConsumption) As FuelConsumption
        ' The result takes Value1's unit, so a + b and b + a can come back in different units.
        Return (Value1.Add(Value2))
    End Operator
    Public Shared Operator -(Value1 As FuelConsumption, Value2 As FuelConsumption) As FuelConsumption
        Return (Value1.Substract(Value2))
    End Operator

#End Region

#Region "* Conversions *"
    ''' <summary>
    ''' Either unit being Nothing gives the Decimal.MaxValue no-value marker rather than an
    ''' exception.
    ''' </summary>
    Public Overloads Shared Function Convert(value As Decimal, From As FuelConsumption.Unit, [To] As FuelConsumption.Unit) As Decimal
        'Impossible conversion.
        If From Is Nothing Or [To] Is Nothing Then
            Return Decimal.MaxValue
            'Conversion of identical values.
        ElseIf From.Equals([To]) Then
            ' The same unit returns the input untouched, with no division and multiplication
            ' round trip through gigajoules.
            Return value
        Else
            'Convert.
            Dim objItem As New FuelConsumption(value, From)
            'Return
            Return objItem([To])
        End If
    End Function

    ''' <summary>
    ''' Double front end to the Decimal conversion. NaN is the no-value marker on this side.
    ''' </summary>
    Public Overloads Shared Function Convert(value As [Double], From As FuelConsumption.Unit, [To] As FuelConsumption.Unit) As [Double]
        'Impossible conversion.
        If From Is Nothing Or [To] Is Nothing Then
            ' Nothing units give Decimal.MaxValue as a Double (about 7.9E+28), not NaN, unlike
            ' the NaN path below.
            Return CDbl(Decimal.MaxValue)
            'Conversion of identical values.
        ElseIf From.Equals([To]) Then
            Return value
        Else
            ' Convert from double to decimal. 
            Dim decTempo As Decimal
            ' NaN has no Decimal form, so it is mapped to the Decimal.MaxValue marker.
            If [Double].IsNaN(value) Then
                decTempo = Decimal.MaxValue
            Else
                ' CType throws OverflowException for infinities and for magnitudes beyond the
                ' Decimal range.
                decTempo = CType(value, Decimal)
            End If

            ' Convert.
            Dim objMeasure As New FuelConsumption(decTempo, From)
            ' The marker is turned back into NaN, so a NaN input gives a NaN output.
            If (objMeasure.Value = Decimal.MaxValue) Then
                Return [Double].NaN
            End If

            ' Return.
            Return CType(objMeasure([To]), [Double])
        End If
    End Function

#End Region

#Region "* Nested Unit classes *"

    ''' <summary>
    ''' Defines the different unit where the measure of FuelConsumption can be expressed.
    ''' </summary>
    ''' 
    Public MustInherit Class Unit
        Inherits AMeasure.Unit

#Region "* Predefined units *"

        ''' <summary>
        ''' Shared fields initialize in declaration order. BaseUnit must stay after Gigajoule or
        ''' it would be Nothing.
        ''' </summary>
        Public Shared Kilojoule As FuelConsumption.Unit = New mKiloJoule()
        Public Shared Gigajoule As FuelConsumption.Unit = New mGigajoule()
        Public Shared Megajoule As FuelConsumption.Unit = New mMegajoule()
        Public Shared Cal As FuelConsumption.Unit = New mCal()
        Public Shared KiloCal As FuelConsumption.Unit = New mKiloCal()
        Public Shared Btu As FuelConsumption.Unit = New mBtu()

        Public Shared MegaWattHours As FuelConsumption.Unit = New mMWh()
        Public Shared KiloWattHour As FuelConsumption.Unit = New mKWh()
        Public Shared MMBTU As FuelConsumption.Unit = New mMMBTU()

        ' --- Default unit used for internal calculations. ---
        Public Shared BaseUnit As FuelConsumption.Unit = Gigajoule

#End Region

#Region "* Unit conversions constants *"

        'WARNING : This scale factor are hand written from documentation
        'if this section is suspect to be a problem, change for a dynamic value but not forget side effects

        Private Const GigaJoule_TO_MegaWattHours As Decimal = 0.2777777777777778D ' OFFICIALS
        ''' <summary>
        ''' A factor multiplies a gigajoule amount to get the named unit, and division goes
        ''' back. 1 GJ = 1e9 J and 1 kWh = 3.6e6 J, so 1 GJ = 277.78 kWh and 0.27778 MWh. These
        ''' are truncated repeating decimals, so GJ to kWh and back may not return the exact
        ''' start value.
        ''' </summary>
        Private Const GigaJoule_TO_KiloWattHour As Decimal = 277.7777777777778D ' OFFICIALS

        ''' <summary>
        ''' 1 GJ = 1000 MJ, so 2.5 GJ reads as 2500 MJ.
        ''' </summary>
        Private Const GigaJoule_TO_MegaJoule As Decimal = 1000
        ''' <summary>
        ''' For example, 10 GJ * 0.947817 = 9.47817 MMBTU.
        ''' </summary>
        Private Const GigaJoule_TO_MMBTU As Decimal = 0.947817D

        ''' <summary>
        ''' 1 GJ = 1,000,000 kJ.
        ''' </summary>
        Private Const GigaJoule_TO_KiloJoule As Decimal = 1000000
        ''' <summary>
        ''' These are Friend, so other code in the assembly can read them, and a change here
        ''' reaches beyond this class.
        ''' </summary>
        Friend Const GigaJoule_TO_Calorie As Decimal = 238845900
        Friend Const GigaJoule_TO_KiloCalorie As Decimal = 238845.9D
        ''' <summary>
        ''' 947817.12 is not 0.947817 * 1,000,000 (947817), so Btu and MMBTU readings of the
        ''' same amount differ from the seventh digit on.
        ''' </summary>
        Friend Const GigaJoule_TO_Btu As Decimal = 947817.12D

#End Region

        ''' <summary>
        ''' Retrieve all Units.
        ''' </summary>
        Public Overrides ReadOnly Property AllUnits As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                ' A new list is built on each call, so a caller may change it without touching
                ' the shared unit instances.
                Return New List(Of IUnit) From {Kilojoule, Gigajoule, Megajoule, Cal, KiloCal, Btu, MegaWattHours, KiloWattHour, MMBTU}
            End Get
        End Property

        ''' <summary>
        ''' Retrieve all units by grouping.
        ''' Starting at 0 go up to the 100.
        ''' </summary>
        Default Public Overrides ReadOnly Property Grouping(Index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                ' Index is ignored, and every grouping returns the same nine units.
                Return Me.AllUnits
            End Get
        End Property

        ''' <summary>
        ''' Avoid default instantiation of a unit.
        ''' </summary>
        Private Sub New(Symbol As String, Denotation As String, Optional DecimalPrecisionBonus As Integer = 0)
            ' The constructor is Private, so only the nested unit classes can derive from
            ' Unit. The unit set is fixed to the shared instances above.
            MyBase.New(Symbol, Denotation)
            mintDecimalPrecisionBonus = DecimalPrecisionBonus
        End Sub


#Region "* Subclasses of Unit *"

        ' --- Metric ---
        Protected Class mKiloJoule
            Inherits Unit

            Public Sub New()
                MyBase.New("kJ", "KiloJoule")
            End Sub

            ''' <summary>
            ''' Gets a value indicating whether this unit belongs to the metric or imperial system.
            ''' </summary>
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            ''' <summary>
            ''' Converts this unit to its equivalent in the base unit.
            ''' </summary>
            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                ' Example: 2.5 GJ reads as 2,500,000 kJ.
                Return Value * GigaJoule_TO_KiloJoule
            End Function
            ''' <summary>
            ''' Converts a value from this unit to the base unit.
            ''' </summary>
            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                Return Value / GigaJoule_TO_KiloJoule
            End Function
        End Class

        Protected Class mGigajoule
            Inherits Unit

            Public Sub New()
                MyBase.New("GJ", "Gigajoule")
            End Sub

            ''' <summary>
            ''' Gets a value indicating whether this unit belongs to the metric or imperial system.
            ''' </summary>
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            ''' <summary>
            ''' Converts this unit to its equivalent in the base unit.
            ''' </summary>
            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                ' Identity in both directions, so the no-value markers pass through unchanged.
                Return Value ' Gigajoule is the base Unit.
            End Function
            ''' <summary>
            ''' Converts a value from this unit to the base unit.
            ''' </summary>
            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                Return Value ' Gigajoule is the base Unit.
            End Function
        End Class
        Protected Class mMegajoule
            Inherits Unit

            Public Sub New()
                MyBase.New("MJ", "Megajoule")
            End Sub

            ''' <summary>
            ''' Gets a value indicating whether this unit belongs to the metric or imperial system.
            ''' </summary>
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            ''' <summary>
            ''' Converts this unit to its equivalent in the base unit.
            ''' </summary>
            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                Return Value * GigaJoule_TO_MegaJoule
            End Function
            ''' <summary>
            ''' Converts a value from this unit to the base unit.
            ''' </summary>
            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                Return Value / GigaJoule_TO_MegaJoule
            End Function
        End Class
        Protected Class mMWh
            Inherits Unit

            Public Sub New()
                MyBase.New("MWh", "MegaWattHours")
            End Sub

            ''' <summary>
            ''' Gets a value indicating whether this unit belongs to the metric or imperial system.
            ''' </summary>
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            ''' <summary>
            ''' Converts this unit to its equivalent in the base unit.
            ''' </summary>
            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                ' Example: 2 GJ * 0.2777777777777778 = 0.5555555555555556 MWh.
                Return Value * GigaJoule_TO_MegaWattHours
            End Function
            ''' <summary>
            ''' Converts a value from this unit to the base unit.
            ''' </summary>
            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                Return Value / GigaJoule_TO_MegaWattHours
            End Function
        End Class
        Protected Class mKWh
            Inherits Unit

            Public Sub New()
                MyBase.New("kWh", "KiloWattHour")
            End Sub

            ''' <summary>
            ''' Gets a value indicating whether this unit belongs to the metric or imperial system.
            ''' </summary>
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            ''' <summary>
            ''' Converts this unit to its equivalent in the base unit.
            ''' </summary>
            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                ' Example: 0.5 GJ reads as 138.8888888888889 kWh.
                Return Value * GigaJoule_TO_KiloWattHour
            End Function
            ''' <summary>
            ''' Converts a value from this unit to the base unit.
            ''' </summary>
            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                Return Value / GigaJoule_TO_KiloWattHour
            End Function
        End Class

        ' --- Imperial ---
        Protected Class mCal
            Inherits Unit

            Public Sub New()
                MyBase.New("cal", "Calorie")
            End Sub

            ''' <summary>
            ''' Gets a value indicating whether this unit belongs to the metric or imperial system.
            ''' </summary>
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    ' Calorie units are flagged Imperial here, so any grouping by
                    ' MeasurementSystem puts them with Btu.
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            ''' <summary>
            ''' Converts this unit to its equivalent in the base unit.
            ''' </summary>
            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                ' Calorie uses the rounded factor 238845900 per GJ, and kilocalorie uses the
                ' same factor divided by 1000.
                Return Value * GigaJoule_TO_Calorie
            End Function
            ''' <summary>
            ''' Converts a value from this unit to the base unit.
            ''' </summary>
            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                Return Value / GigaJoule_TO_Calorie
            End Function
        End Class
        Protected Class mKiloCal
            Inherits Unit

            Public Sub New()
                MyBase.New("kcal", "KiloCalorie")
            End Sub

            ''' <summary>
            ''' Gets a value indicating whether this unit belongs to the metric or imperial system.
            ''' </summary>
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            ''' <summary>
            ''' Converts this unit to its equivalent in the base unit.
            ''' </summary>
            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                Return Value * GigaJoule_TO_KiloCalorie
            End Function
            ''' <summary>
            ''' Converts a value from this unit to the base unit.
            ''' </summary>
            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                Return Value / GigaJoule_TO_KiloCalorie
            End Function
        End Class
        Protected Class mBtu
            Inherits Unit

            Public Sub New()
                MyBase.New("Btu", "Btu")
            End Sub

            ''' <summary>
            ''' Gets a value indicating whether this unit belongs to the metric or imperial system.
            ''' </summary>
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            ''' <summary>
            ''' Converts this unit to its equivalent in the base unit.
            ''' </summary>
            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                Return Value * GigaJoule_TO_Btu
            End Function
            ''' <summary>
            ''' Converts a value from this unit to the base unit.
            ''' </summary>
            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                Return Value / GigaJoule_TO_Btu
            End Function
        End Class

        Protected Class mMMBTU
            Inherits Unit

            Public Sub New()
                ' MMBTU is the only unit that passes a nonzero DecimalPrecisionBonus, and the
                ' others keep the default 0.
                MyBase.New("MMBTU", "MMBTU", 1)
            End Sub

            ''' <summary>
            ''' Gets a value indicating whether this unit belongs to the metric or imperial system.
            ''' </summary>
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            ''' <summary>
            ''' Converts this unit to its equivalent in the base unit.
            ''' </summary>
            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                Return Value * GigaJoule_TO_MMBTU
            End Function
            ''' <summary>
            ''' Converts a value from this unit to the base unit.
            ''' </summary>
            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                ' Example: 0.5 MMBTU / 0.947817 gives about 0.52753 GJ.
                Return Value / GigaJoule_TO_MMBTU
            End Function
        End Class

#End Region

    End Class

#End Region

End Class

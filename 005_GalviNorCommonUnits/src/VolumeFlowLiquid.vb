Option Strict On
Option Explicit On
Option Infer Off

Imports GalviNor.Common.Units.UnitUtil

''' <summary>
''' This class stores a liquid volume flow.
''' </summary>
''' <remarks>
''' This class inherits from the abstract volume flow and does not add member variables. It overrides
''' member functions of the base class
''' </remarks>
Public Class VolumeFlowLiquid
	Inherits AbstractVolumeFlow

       Public Const Denotation As String = "Volumetric flow (liquid)"

	''' <summary>
	''' Default constructor
	''' </summary>
	''' <remarks></remarks>
	Public Sub New()
		' Creates a zero value in the base unit with a zero density.
		Me.New(0, New Density(0, Density.Unit.BaseUnit))
	End Sub
	''' <summary>
	''' Constructor
	''' </summary>
	''' <param name="Value">The value of the constructed volume flow defined in the given unit</param>
	''' <param name="Density">The density of the volume flow</param>
	''' <remarks></remarks>
	Public Sub New(Value As Decimal, Density As Density)
		MyBase.New(Value, Density)
	End Sub
	''' <summary>
	''' Constructor
	''' </summary>
	''' <param name="Value">The value of the constructed volume flow defined in the given unit</param>
	''' <param name="Density">The density of the volume flow</param>
	''' <param name="Unit">The unit in which the value is given</param>
	''' <remarks></remarks>
	Public Sub New(Value As Decimal, Density As Density, Unit As AbstractVolumeFlow.Unit)
		MyBase.New(Value, Density, Unit)
	End Sub
	''' <summary>
	''' Copy constructor
	''' </summary>
	''' <param name="Copie">The volume flow to copy</param>
	''' <remarks></remarks>
	Public Sub New(Copie As VolumeFlowLiquid)
		MyBase.New(Copie)
	End Sub

	''' <summary>
	''' Constructor
	''' </summary>
	''' <param name="Value">The mass flow to convert</param>
	''' <param name="Density">The density of the volume flow</param>
	''' <remarks></remarks>
	Public Sub New(Value As MassFlow, Density As Density)
		MyBase.New(Value, Density)
	End Sub
	''' <summary>
	''' Constructor
	''' </summary>
	''' <param name="Base">The volume flow to copy</param>
	''' <param name="Proposed">The volume flow with proposed units</param>
	''' <remarks></remarks>
	Public Sub New(Base As VolumeFlowLiquid, Proposed As VolumeFlowLiquid)
		MyBase.New(Base, Proposed)
	End Sub

	''' <summary>
	''' Compute a conversion between two units.
	''' <para> The default density for liquid is the water density at 4 degree C </para> 
	''' </summary>
	Public Overloads Shared Function Convert(value As Decimal, from As AbstractVolumeFlow.Unit, [to] As AbstractVolumeFlow.Unit) As Decimal
		' Equal units return the value untouched without any density. A Decimal.MinValue input
		' therefore passes through unchanged.
		If from.Equals([to]) Then
			Return value
		Else
			' A Static local is initialised once and then shared by every call. The water
			' density at 4 °C is computed on the first conversion only.
			Static density As Density = Density.GenerateWaterDensity(New Temperature(4, Temperature.Unit.Celsius))
			Return Convert(value, density, from, [to])
		End If
	End Function

	''' <summary>
	''' Conversion between two units with the given density. The compressibility is neglected
	''' </summary>
	Public Overloads Shared Function Convert(value As Decimal, density As Density, from As AbstractVolumeFlow.Unit, [to] As AbstractVolumeFlow.Unit) As Decimal
		' Missing arguments give the Decimal.MinValue marker instead of an exception. Callers
		' must test for it.
		If from Is Nothing Or [to] Is Nothing Or density Is Nothing Then
			Return Decimal.MinValue
		Else
			' The value is built in the source unit and read back through the indexer in the
			' target unit.
			Return (New VolumeFlowLiquid(value, density, from))([to])
		End If
	End Function

	''' <summary>
	''' Conversion between two units with the given density in kg/m3. The compressibility is neglected
	''' </summary>
	Public Overloads Shared Function Convert(value As Decimal, density As Decimal, from As AbstractVolumeFlow.Unit, [to] As AbstractVolumeFlow.Unit) As Decimal
		' The Decimal density is taken as kg/m3.
		Return Convert(value, New Density(density, Global.GalviNor.Common.Units.Density.Unit.KiloPerCubicMeter), from, [to])
	End Function

	''' <summary>
	''' Conversion between two units with the given density in kg/m3. The compressibility is neglected
	''' </summary>
	Public Overloads Shared Function Convert(value As Double, density As Double, from As AbstractVolumeFlow.Unit, [to] As AbstractVolumeFlow.Unit) As Double
		' CDec throws an OverflowException for NaN, infinity, or values outside the Decimal
		' range. A Decimal.MinValue result becomes about -7.9E+28 here.
		Return CDbl(Convert(CDec(value), CDec(density), from, [to]))
	End Function

	''' <summary>
	''' Conversion between two units without specifying the density. The compressibility is neglected
	''' </summary>
	Public Overloads Shared Function Convert(value As Double, from As IUnit, [to] As IUnit) As Double
		' Or evaluates both Contains calls. Any unit outside this class's unit list throws
		' instead of returning Decimal.MinValue.
		If Not Unit.BaseUnit.AllUnits.Contains(from) Or Not Unit.BaseUnit.AllUnits.Contains([to]) Then Throw New InvalidOperationException("Unit is not a liquid")
		' NaN is handled before the equality check and before CDec, because CDec throws an
		' OverflowException for NaN. NaN therefore comes back as NaN even when both units are
		' equal.
		If Double.IsNaN(value) Then Return Double.NaN
		If from.Equals([to]) Then Return value

		' The default liquid density, water at 4 °C, is used. Every barrel unit multiplies by the density
		' on the way into the base unit and divides by it on the way out, so for
		' barrel-to-barrel conversions its value cancels. The DirectCast throws if either unit
		' is not an AbstractVolumeFlow.Unit.
		Return CDbl(Convert(CDec(value), DirectCast(from, AbstractVolumeFlow.Unit), DirectCast([to], AbstractVolumeFlow.Unit)))
	End Function

	Public Overrides Function Clone() As Object
		' Cloning goes through the copy constructor, so the result is a VolumeFlowLiquid.
		Return New VolumeFlowLiquid(Me)
	End Function

	''' <summary> This represents the base unit used in the system. </summary>
	Public Overrides ReadOnly Property GetBaseUnit As AMeasure.Unit
		Get
			Return Unit.BaseUnit
		End Get
	End Property

	''' <summary>
	''' This class contains all of the constant units of the liquid volume flow
	''' </summary>
	''' <remarks></remarks>
	Public MustInherit Shadows Class Unit
		Inherits AbstractVolumeFlow.Unit

		''' <summary>
		''' Index 1 in Grouping is the volumetric group of litres, cubic metres and gallons.
		''' </summary>
		Public Const DEFAULT_UNITS_LIST_INDEX As Integer = 1

		Public Sub New(Symbol As String, Denotation As String)
			MyBase.New(Symbol, Denotation)
		End Sub

		'Imperial unit
		Public Shared BaseUnit As Unit = New mEmptyUnit(True)
		Public Shared BarrelPerSecond As IUnit = New mBarrelPerSecond
		Public Shared BarrelPerMinute As IUnit = New mBarrelPerMinute
		Public Shared BarrelPerHour As IUnit = New mBarrelPerHour
		Public Shared BarrelPerDay As IUnit = New mBarrelPerDay
		Public Shared BarrelPerYear As IUnit = New mBarrelPerYear

		Public Overrides ReadOnly Property AllUnits As IEnumerable(Of IUnit)
			Get
				' The cast requires the base list to be a List(Of IUnit) and throws otherwise.
				' The barrel units are appended after the inherited units.
				Dim L As List(Of IUnit) = CType(MyBase.AllUnits, List(Of IUnit))
				L.Add(BarrelPerSecond)
				L.Add(BarrelPerMinute)
				L.Add(BarrelPerHour)
				L.Add(BarrelPerDay)
				L.Add(BarrelPerYear)
				Return L
			End Get
		End Property

           Public Overrides ReadOnly Property Grouping(Index As Integer) As IEnumerable(Of IUnit)
               Get
                   ' Any index of zero or below returns every unit. An index above 2 returns an
                   ' empty list.
                   If Index <= 0 Then Return AllUnits
                   Dim L As New List(Of IUnit)
                   Select Case Index
                       Case 0
                           Return AllUnits
                       Case 1
                           L.Add(Unit.LitrePerMinute)
                           L.Add(Unit.CubicMetrePerHour)
                           L.Add(Unit.USGallonPerMinute)
                           L.Add(Unit.ImpGallonPerMinute)
                       Case 2
                           ' Group 2 mixes mass flow units with litres per minute.
                           L.Add(Unit.KiloPerMinute)
                           L.Add(Unit.PoundsPerMinute)
                           L.Add(Unit.LitrePerMinute)
                   End Select
                   Return L
               End Get
           End Property

           ''' <summary>
           ''' Used for inherited classes
           ''' </summary>
           ''' <remarks></remarks>
           Protected Class mEmptyUnit
			Inherits Unit

			Public Sub New() 'Empty unit
				MyBase.New("EmptyUnit", "EmptyUnit")
				' The parameterless empty unit does not use density.
				mboolUsesDensity = False
			End Sub

			Public Sub New(UsesDensity As Boolean)
				MyBase.New("EmptyUnit", "EmptyUnit")
				mboolUsesDensity = UsesDensity
			End Sub

			Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
				Get
					Return enumMeasurementSystem.None
				End Get
			End Property

			''' <summary>
			''' Every conversion through the empty unit yields the Decimal.MinValue marker, so a
			''' value in this unit can never be converted.
			''' </summary>
			Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
				Return Decimal.MinValue
			End Function

			Public Overrides Function FromBaseUnitDensity(Value As Decimal, Density As Density) As Decimal
				Return Decimal.MinValue
			End Function

			Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
				Return Decimal.MinValue
			End Function
			Public Overrides Function ToBaseUnitDensity(Value As Decimal, Density As Density) As Decimal
				Return Decimal.MinValue
			End Function
		End Class

		''' <summary> This represents the imperial barrel-unit (only liquid) with a volume of 0.158987295 cubic meter </summary>
		Protected Class mBarrelPerSecond
			Inherits Unit

			Public Sub New()
				MyBase.New("barrel/s", "barrel per second")
				' The parameterless barrel units always use density.
				mboolUsesDensity = True
			End Sub

			Public Sub New(UsesDensity As Boolean)
				MyBase.New("barrel/s", "barrel per second")
				mboolUsesDensity = UsesDensity
			End Sub

			Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
				Get
					Return enumMeasurementSystem.Imperial
				End Get
			End Property

			Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
				' An invalid input gives Decimal.MinValue instead of an exception, like the
				' other conversions.
				If Not IsValidNumber(Value) Then Return Decimal.MinValue
				Return Value
			End Function

			Public Overrides Function FromBaseUnitDensity(Value As Decimal, Density As Density) As Decimal
				If Not IsValidNumber(Value) Then Return Decimal.MinValue
				If Not IsValidNumber(Density) Then Return Decimal.MinValue
				' The value is converted from the per-second base into this unit, divided by
				' the density in kg/m3 and multiplied by 1000 and the constant. At 1000 kg/m3
				' a base value of 1 gives 0.0062897998881296 barrel/s.
				Return FromBaseUnit(Value) / Density(Density.Unit.KiloPerCubicMeter) * 1000 * 0.0062897998881296D
			End Function

			Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
				If Not IsValidNumber(Value) Then Return Decimal.MinValue
				Return Value
			End Function

			Public Overrides Function ToBaseUnitDensity(Value As Decimal, Density As Density) As Decimal
				If Not IsValidNumber(Value) Then Return Decimal.MinValue
				If Not IsValidNumber(Density) Then Return Decimal.MinValue
				' This is the inverse of FromBaseUnitDensity: the time scaling is done first,
				' then the density. At 1000 kg/m3, 1 barrel/s gives 1 / 0.0062897998881296,
				' about 158.99, in the base unit.
				Return ToBaseUnit(Value) * Density(Density.Unit.KiloPerCubicMeter) / 1000 / 0.0062897998881296D
			End Function
		End Class

		''' <summary> This represents the imperial barrel-unit (only liquid) with a volume of 0.158987295 cubic meter </summary>
		Protected Class mBarrelPerMinute
			Inherits Unit

			Public Sub New()
				MyBase.New("barrel/min", "barrel per minute")
				mboolUsesDensity = True
			End Sub

			Public Sub New(UsesDensity As Boolean)
				MyBase.New("barrel/min", "barrel per minute")
				mboolUsesDensity = UsesDensity
			End Sub

			Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
				Get
					Return enumMeasurementSystem.Imperial
				End Get
			End Property

			Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
				If Not IsValidNumber(Value) Then Return Decimal.MinValue
				' The base is per second. For example, 0.5 in the base unit is 30 barrel/min.
				Return Value * 60
			End Function

			Public Overrides Function FromBaseUnitDensity(Value As Decimal, Density As Density) As Decimal
				If Not IsValidNumber(Value) Then Return Decimal.MinValue
				If Not IsValidNumber(Density) Then Return Decimal.MinValue
				Return FromBaseUnit(Value) / Density(Density.Unit.KiloPerCubicMeter) * 1000 * 0.0062897998881296D
			End Function

			Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
				If Not IsValidNumber(Value) Then Return Decimal.MinValue
				Return Value / 60
			End Function

			Public Overrides Function ToBaseUnitDensity(Value As Decimal, Density As Density) As Decimal
				If Not IsValidNumber(Value) Then Return Decimal.MinValue
				If Not IsValidNumber(Density) Then Return Decimal.MinValue
				' For example, 1 barrel/min at 1000 kg/m3 is 1 / 60 / 0.0062897998881296,
				' about 2.65, in the base unit.
				Return ToBaseUnit(Value) * Density(Density.Unit.KiloPerCubicMeter) / 1000 / 0.0062897998881296D
			End Function
		End Class

		''' <summary> This represents the imperial barrel-unit (only liquid) with a volume of 0.158987295 cubic meter </summary>
		Protected Class mBarrelPerHour
			Inherits Unit

			Public Sub New()
				MyBase.New("barrel/h", "barrel per hour")
				mboolUsesDensity = True
			End Sub

			Public Sub New(UsesDensity As Boolean)
				MyBase.New("barrel/h", "barrel per hour")
				mboolUsesDensity = UsesDensity
			End Sub

			Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
				Get
					Return enumMeasurementSystem.Imperial
				End Get
			End Property

			Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
				If Not IsValidNumber(Value) Then Return Decimal.MinValue
				' For example, 1 in the base unit is 3600 barrel/h.
				Return Value * 60 * 60
			End Function

			Public Overrides Function FromBaseUnitDensity(Value As Decimal, Density As Density) As Decimal
				If Not IsValidNumber(Value) Then Return Decimal.MinValue
				If Not IsValidNumber(Density) Then Return Decimal.MinValue
				Return FromBaseUnit(Value) / Density(Density.Unit.KiloPerCubicMeter) * 1000 * 0.0062897998881296D
			End Function

			Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
				If Not IsValidNumber(Value) Then Return Decimal.MinValue
				Return Value / 60 / 60
			End Function

			Public Overrides Function ToBaseUnitDensity(Value As Decimal, Density As Density) As Decimal
				If Not IsValidNumber(Value) Then Return Decimal.MinValue
				If Not IsValidNumber(Density) Then Return Decimal.MinValue
				Return ToBaseUnit(Value) * Density(Density.Unit.KiloPerCubicMeter) / 1000 / 0.0062897998881296D
			End Function
		End Class

		''' <summary> This represents the imperial barrel-unit (only liquid) with a volume of 0.158987295 cubic meter </summary>
		Protected Class mBarrelPerDay
			Inherits Unit

			Public Sub New()
				MyBase.New("barrel/d", "barrel per day")
				mboolUsesDensity = True
			End Sub

			Public Sub New(UsesDensity As Boolean)
				MyBase.New("barrel/d", "barrel per day")
				mboolUsesDensity = UsesDensity
			End Sub

			Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
				Get
					Return enumMeasurementSystem.Imperial
				End Get
			End Property

			Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
				If Not IsValidNumber(Value) Then Return Decimal.MinValue
				' For example, 1 in the base unit is 86400 barrel/d.
				Return Value * 60 * 60 * 24
			End Function

			Public Overrides Function FromBaseUnitDensity(Value As Decimal, Density As Density) As Decimal
				If Not IsValidNumber(Value) Then Return Decimal.MinValue
				If Not IsValidNumber(Density) Then Return Decimal.MinValue
				Return FromBaseUnit(Value) / Density(Density.Unit.KiloPerCubicMeter) * 1000 * 0.0062897998881296D
			End Function

			Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
				If Not IsValidNumber(Value) Then Return Decimal.MinValue
				Return Value / 60 / 60 / 24
			End Function

			Public Overrides Function ToBaseUnitDensity(Value As Decimal, Density As Density) As Decimal
				If Not IsValidNumber(Value) Then Return Decimal.MinValue
				If Not IsValidNumber(Density) Then Return Decimal.MinValue
				Return ToBaseUnit(Value) * Density(Density.Unit.KiloPerCubicMeter) / 1000 / 0.0062897998881296D
			End Function

		End Class

		''' <summary> This represents the imperial barrel-unit (only liquid) with a volume of 0.158987295 cubic meter </summary>
		Protected Class mBarrelPerYear
			Inherits Unit

			Public Sub New()
				MyBase.New("barrel/y", "barrel per year")
				mboolUsesDensity = True
			End Sub

			Public Sub New(UsesDensity As Boolean)
				MyBase.New("barrel/y", "barrel per year")
				mboolUsesDensity = UsesDensity
			End Sub

			Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
				Get
					Return enumMeasurementSystem.Imperial
				End Get
			End Property

			Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
				If Not IsValidNumber(Value) Then Return Decimal.MinValue
				' The year is derived from the day through Unit.DAY_TO_YEAR, so changing that
				' constant changes this unit.
				Return Value * 60 * 60 * 24 * DAY_TO_YEAR
			End Function

			Public Overrides Function FromBaseUnitDensity(Value As Decimal, Density As Density) As Decimal
				If Not IsValidNumber(Value) Then Return Decimal.MinValue
				If Not IsValidNumber(Density) Then Return Decimal.MinValue
				Return FromBaseUnit(Value) / Density(Density.Unit.KiloPerCubicMeter) * 1000 * 0.0062897998881296D
			End Function

			Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
				If Not IsValidNumber(Value) Then Return Decimal.MinValue
				' This must stay the exact inverse of FromBaseUnit, dividing by the same
				' factors.
				Return Value / 60 / 60 / 24 / DAY_TO_YEAR
			End Function

			Public Overrides Function ToBaseUnitDensity(Value As Decimal, Density As Density) As Decimal
				If Not IsValidNumber(Value) Then Return Decimal.MinValue
				If Not IsValidNumber(Density) Then Return Decimal.MinValue
				Return ToBaseUnit(Value) * Density(Density.Unit.KiloPerCubicMeter) / 1000 / 0.0062897998881296D
			End Function
		End Class

	End Class
End Class

Imports GalviNor.Common.Units.AUnit
Imports GalviNor.Common.Units.UnitUtil
''' <summary>
''' Information about heat flow rates.
''' </summary>
Public Class HeatCapacityFlowRate
    Inherits AMeasure

#Region "* Constantes *"
    Public Const Denotation As String = "Heat capacity flow rate"
#End Region

#Region "* Override definition for CLONABLE interface.*"
    ''' <summary>
    ''' Clone goes through the copy constructor, so the clone keeps the source's current unit.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Return (New HeatCapacityFlowRate(Me))
    End Function
#End Region

#Region "* Classes definitions"

    Public MustInherit Class Unit
        Inherits AMeasure.Unit

#Region "* Constantes définissant les différentes unités *"
        Public Const DEFAULT_UNITS_LIST_INDEX As Integer = 5
        Public Shared KiloJoulePerCelsiusHour As Unit = New mKiloJoulePerCelsiusHour()
        Public Shared KiloJoulePerCelsiusSecond As Unit = New mKiloJoulePerCelsiusSecond()
        Public Shared WattPerCelsius As Unit = New mWattPerCelsius()
        Public Shared KiloWattPerCelsius As Unit = New mKiloWattPerCelsius()
        Public Shared BtuPerFarenheitHour As Unit = New mBtuPerFarenheittHour()
        Public Shared KCalPerCelsiusHour As Unit = New mKcalPerCelsiusHour()
        Public Shared CalPerCelsiusSecond As Unit = New mCalPerSecondCelsius()
        Public Shared CalPerCelsiusHour As Unit = New mCalPerHourCelsius()

        ''' <summary>
        ''' Shared fields initialize in declaration order, so this must stay below
        ''' KiloJoulePerCelsiusHour or it would be Nothing. GetBaseUnit names that unit
        ''' directly, so changing the base means editing both places and every factor below.
        ''' </summary>
        Public Shared BaseUnit As Unit = KiloJoulePerCelsiusHour
#End Region

#Region "* Constantes de conversion d'unités *"
        ''' <summary>
        ''' Hours to seconds: 7200 kJ/(h·°C) / 3600 = 2 kJ/(s·°C).
        ''' </summary>
        Const SECONDS_PER_HOUR As Decimal = 3600
#End Region

#Region "* Overridable definition for AMEASURE class *"
        ''' <summary>
        ''' Retrieve all Units.
        ''' </summary>
        Public Overrides ReadOnly Property AllUnits() As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                ' CalPerCelsiusSecond and CalPerCelsiusHour are declared but not listed, so
                ' CurrentUnitDenotation can never select them. They are reachable only by
                ' passing their shared instances directly.
                Return New List(Of IUnit) From {KiloJoulePerCelsiusHour, KiloJoulePerCelsiusSecond,
                                                WattPerCelsius, KiloWattPerCelsius, BtuPerFarenheitHour, KCalPerCelsiusHour}
            End Get
        End Property

        ''' <summary>
        ''' Retrieve all units by grouping.
        ''' Starting at 0 go up to the 100.
        ''' </summary>
        Default Public Overrides ReadOnly Property Grouping(Index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                ' Zero or below returns AllUnits. Any other index builds the same six units,
                ' so the result never depends on Index.
                If (Index <= 0) Then
                    Return Me.AllUnits
                Else
                    Dim all As New List(Of IUnit)()

                    all.Add(KiloJoulePerCelsiusHour)
                    all.Add(KiloJoulePerCelsiusSecond)
                    all.Add(WattPerCelsius)
                    all.Add(KiloWattPerCelsius)
                    all.Add(BtuPerFarenheitHour)
                    all.Add(KCalPerCelsiusHour)

                    Select Case Index
                        Case Else
                            Return all
                    End Select
                End If
            End Get
        End Property
#End Region

#Region "* Constructor *"
        ''' <summary>
        ''' Avoid default instantiation of a unit.
        ''' </summary>
        Private Sub New(Symbol As String, Denotation As String)
            ' The constructor is Private, so only the nested unit classes can derive from
            ' Unit.
            MyBase.New(Symbol, Denotation)
        End Sub
#End Region

#Region "* Classes definitions de chaque unité *"

        Protected Class mKiloJoulePerCelsiusSecond
            Inherits Unit
            Public Sub New()
                MyBase.New("kJ/(s·°C)", "KiloJoulePerCelsiusSecond")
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
                ' Inputs within 1000 of Decimal.MaxValue are treated as the no-value marker
                ' and returned as Decimal.MaxValue without arithmetic. Only the upper end is
                ' caught here.
                If (Value >= Decimal.MaxValue - 1000D) Then Return Decimal.MaxValue
                Return (Value / SECONDS_PER_HOUR)
            End Function
            ''' <summary>
            ''' Converts a value from this unit to the base unit.
            ''' </summary>
            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If (Value >= Decimal.MaxValue - 1000D) Then Return Decimal.MaxValue
                ' An input below the threshold but above Decimal.MaxValue / 3600 still
                ' overflows the multiplication, which throws OverflowException.
                Return (Value * SECONDS_PER_HOUR)
            End Function
        End Class
        Protected Class mKiloJoulePerCelsiusHour
            Inherits Unit
            Public Sub New()
                MyBase.New("kJ/(h·°C)", "KiloJoulePerCelsiusHour")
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
                ' Identity in both directions with no marker check needed, since both markers
                ' pass through unchanged.
                Return (Value)
            End Function
            ''' <summary>
            ''' Converts a value from this unit to the base unit.
            ''' </summary>
            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                Return (Value)
            End Function
        End Class
        Protected Class mWattPerCelsius
            Inherits Unit
            Public Sub New()
                MyBase.New("W/°C", "WattPerCelsius")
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
                If (Value >= Decimal.MaxValue - 1000D) Then Return Decimal.MaxValue
                ' 1 W = 3.6 kJ/h, so 36 kJ/(h·°C) reads as 10 W/°C.
                Return (Value / 3.6D)
            End Function
            ''' <summary>
            ''' Converts a value from this unit to the base unit.
            ''' </summary>
            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If (Value >= Decimal.MaxValue - 1000D) Then Return Decimal.MaxValue
                ' Multiplying by 3.6 throws OverflowException for inputs above
                ' Decimal.MaxValue / 3.6 that the guard lets through.
                Return (Value * 3.6D)
            End Function
        End Class
        Protected Class mKiloWattPerCelsius
            Inherits Unit
            Public Sub New()
                MyBase.New("kW/°C", "KiloWattPerCelsius")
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
                If (Value >= Decimal.MaxValue - 1000D) Then Return Decimal.MaxValue
                ' 1 kW = 3600 kJ/h, so kW/°C uses the same factor as kJ/(s·°C).
                Return (Value / SECONDS_PER_HOUR)
            End Function
            ''' <summary>
            ''' Converts a value from this unit to the base unit.
            ''' </summary>
            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If (Value >= Decimal.MaxValue - 1000D) Then Return Decimal.MaxValue
                Return (Value * SECONDS_PER_HOUR)
            End Function
        End Class
        Protected Class mBtuPerFarenheittHour
            Inherits Unit
            Public Sub New()
                MyBase.New("Btu/(h·°F)", "BtuPerFarenheittHour")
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
                If (Value >= Decimal.MaxValue - 1000D) Then Return Decimal.MaxValue
                ' 1 Btu/(h·°F) is taken as 1.899 kJ/(h·°C), so 18.99 in the base unit reads as
                ' 10 Btu/(h·°F).
                Return (Value / 1.899D)
            End Function
            ''' <summary>
            ''' Converts a value from this unit to the base unit.
            ''' </summary>
            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If (Value >= Decimal.MaxValue - 1000D) Then Return Decimal.MaxValue
                Return (Value * 1.899D)
            End Function
        End Class

        Protected Class mKcalPerCelsiusHour
            Inherits Unit
            Public Sub New()
                MyBase.New("kcal/(h·°C)", "KcalPerCelsiusHour")
            End Sub

            ''' <summary>
            ''' Gets a value indicating whether this unit belongs to the metric or imperial system.
            ''' </summary>
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    ' kcal/(h·°C) is flagged Imperial even though its temperature unit is
                    ' Celsius.
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property


            ''' <summary>
            ''' Converts this unit to its equivalent in the base unit.
            ''' </summary>
            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                If (Value >= Decimal.MaxValue - 1000D) Then Return Decimal.MaxValue
                ' 4.184 kJ per kcal, so 41.84 in the base unit reads as 10 kcal/(h·°C).
                Return (Value / 4.184D)
            End Function
            ''' <summary>
            ''' Converts a value from this unit to the base unit.
            ''' </summary>
            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If (Value >= Decimal.MaxValue - 1000D) Then Return Decimal.MaxValue
                Return (Value * 4.184D)
            End Function
        End Class

        Protected Class mCalPerSecondCelsius
            Inherits Unit
            Public Sub New()
                MyBase.New("cal/(s·°C)", "CalPerSecondCelsius")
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
                If (Value >= Decimal.MaxValue - 1000D) Then Return Decimal.MaxValue
                ' 0.004184 kJ per cal and 3600 s per hour, so 1 cal/(s·°C) = 15.0624
                ' kJ/(h·°C).
                Return (Value / 0.004184D) / SECONDS_PER_HOUR
            End Function
            ''' <summary>
            ''' Converts a value from this unit to the base unit.
            ''' </summary>
            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If (Value >= Decimal.MaxValue - 1000D) Then Return Decimal.MaxValue
                Return (Value * 0.004184D) * SECONDS_PER_HOUR
            End Function
        End Class
        Protected Class mCalPerHourCelsius
            Inherits Unit
            Public Sub New()
                MyBase.New("cal/(h·°C)", "CalPerHourCelsius")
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
                If (Value >= Decimal.MaxValue - 1000D) Then Return Decimal.MaxValue
                ' 1 cal/(h·°C) = 0.004184 kJ/(h·°C), so 1 in the base unit reads as about
                ' 239.0 cal/(h·°C).
                Return (Value / 0.004184D)
            End Function
            ''' <summary>
            ''' Converts a value from this unit to the base unit.
            ''' </summary>
            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If (Value >= Decimal.MaxValue - 1000D) Then Return Decimal.MaxValue
                Return (Value * 0.004184D)
            End Function
        End Class

#End Region
    End Class

#End Region

#Region "* Accesseurs *"
    ''' <summary>
    ''' Retrieve the unit based.
    ''' </summary>
    Public Overrides ReadOnly Property GetBaseUnit() As AMeasure.Unit
        Get
            ' Names the unit directly rather than Unit.BaseUnit, and it must be kept equal to
            ' it.
            Return HeatCapacityFlowRate.Unit.KiloJoulePerCelsiusHour
        End Get
    End Property

    ''' <summary>
    ''' Retrieve or set the current value.
    ''' </summary>
    Public Overloads Property Value() As Decimal
        Get
            ' Reads through the default indexer in the current unit.
            Return Me(mobjCurrentUnit)
        End Get
        Set(value As Decimal)
            ' The number is taken in the current unit and stored in kJ/(h·°C).
            UpdateProperties(value, CType(mobjCurrentUnit, AMeasure.Unit))
        End Set
    End Property
    ''' <summary>
    ''' Retrieve the value of the current heat capacity flow rate.
    ''' </summary>
    ''' <param name="unit">the default unit to convert the value to.</param>
    ''' <returns>the value converted.</returns>
    Public Overloads ReadOnly Property Value(unit As AUnit) As Decimal
        Get
            'No Value yet set.
            If (mdecValueBaseUnit = Decimal.MaxValue) Then
                ' Markers are checked first, so they are returned even when unit is Nothing.
                Return Decimal.MaxValue ' We return NaN without creating an object instance.
            ElseIf (mdecValueBaseUnit = Decimal.MinValue) Then
                Return Decimal.MinValue ' We return NaN without creating an object instance.
            ElseIf unit Is Nothing Then
                ' A Nothing unit gives 0, not a marker.
                Return 0
            ElseIf Not (TypeOf unit Is HeatCapacityFlowRate.Unit) Then
                ' A unit from another measure type is ignored, and the base-unit number is
                ' returned.
                Return HeatCapacityFlowRate.Unit.KiloJoulePerCelsiusHour.FromBaseUnit(Me.mdecValueBaseUnit)
            End If

            ' Return.
            Return unit.FromBaseUnit(Me.mdecValueBaseUnit)
        End Get
    End Property

    ''' <summary>
    ''' Retrive or set the current unit denotation
    ''' </summary>
    Public Property CurrentUnitDenotation() As String
        Get
            Return Me.mobjCurrentUnit.Denotation
        End Get
        Set(value As String)
            ' Matching is on Denotation, such as "WattPerCelsius", not on the symbol, and
            ' ignores case. A name with no match leaves unit and value as they were. Nothing
            ' as value throws at ToLower.
            Dim all As IEnumerable(Of IUnit) = HeatCapacityFlowRate.Unit.BaseUnit.AllUnits
            For Each oneUnit As AUnit In all
                ' The unit is switched before the validity check, so a measure holding a
                ' marker still changes unit.
                If (value.ToLower().Equals(oneUnit.Denotation.ToLower())) Then

                    '* Changement de l'unité.

                    ' Set current unit
                    mobjCurrentUnit = oneUnit

                    ' Change value. 
                    If (Not IsValidNumber(mdecValueBaseUnit)) Then Return

                    ' The stored base number is read as an amount in the new unit and
                    ' converted to base. The number read back stays the same while its meaning
                    ' changes: base 36 with "WattPerCelsius" becomes base 129.6, read as 36
                    ' W/°C.
                    If (mboolCompatibilityMode) Then
                        If (Not IsValidNumber(mdecValueBaseUnit)) Then Exit Property
                        mdecValueBaseUnit = oneUnit.ToBaseUnit(mdecValueBaseUnit)
                    Else
                        ' Uses rounding.
                        If (Not IsValidNumber(mdecValueBaseUnit)) Then Exit Property
                        ' Rounding to 5 places can shift the number read back. Base 0.123456
                        ' to W/°C gives 0.4444416, stored as 0.44444 and read as about
                        ' 0.1234556.
                        mdecValueBaseUnit = Math.Round(oneUnit.ToBaseUnit(mdecValueBaseUnit), 5)
                    End If
                    Return
                End If
            Next
        End Set
    End Property
#End Region

#Region "* Constructeurs *"

    ''' <summary>
    ''' The value is taken as kJ/(h·°C).
    ''' </summary>
    Public Sub New(Value As Decimal)
        Me.New(Value, Unit.KiloJoulePerCelsiusHour)
    End Sub
    Public Sub New(Value As Decimal, Unit As Unit)
        MyBase.New(Value, Unit)
    End Sub
    Public Sub New(Copie As HeatCapacityFlowRate)
        ' Uses this class's Value, which is in the source's current unit, paired with that
        ' same unit.
        Me.New(Copie.Value, CType(Copie.mobjCurrentUnit, HeatCapacityFlowRate.Unit))
    End Sub
    Public Sub New()
        ' A parameterless instance holds 0 kJ/(h·°C).
        Me.New(0, Unit.KiloJoulePerCelsiusHour)
    End Sub

#End Region

#Region "* Opérations arithmétiques *"
    ''' <summary>
    ''' Permet d'additionner un ou plusieurs objets.
    ''' </summary>
    Public Function Add(ParamArray Values As HeatCapacityFlowRate()) As HeatCapacityFlowRate
        Dim decValue As Decimal = Me(mobjCurrentUnit)
        ' An invalid value on this object always gives Decimal.MaxValue, so a Decimal.MinValue
        ' marker is not carried into the result.
        If (Not (IsValidNumber(decValue))) Then Return New HeatCapacityFlowRate(Decimal.MaxValue, CType(mobjCurrentUnit, Unit))
        For Each g As HeatCapacityFlowRate In Values
            ' Stops at the first invalid operand, and later operands are not looked at.
            If Not IsValidNumber(g) Then Return New HeatCapacityFlowRate(Decimal.MaxValue, CType(mobjCurrentUnit, Unit))
            decValue += g(mobjCurrentUnit)
        Next
        ' The result is in this object's unit. A sum beyond the Decimal range throws
        ' OverflowException rather than giving the marker.
        Return New HeatCapacityFlowRate(decValue, CType(mobjCurrentUnit, Unit))
    End Function

    ''' <summary>
    ''' Permet de soustraire un ou plusieurs objets.
    ''' </summary>
    ''' <param name="Values"> les objet Measure que l'on veut soustraire. </param>
    Public Function Substract(ParamArray Values As HeatCapacityFlowRate()) As HeatCapacityFlowRate
        ' Same rules as Add. Operands are taken away in the order given.
        Dim decValue As Decimal = Me(mobjCurrentUnit)
        If (Not (IsValidNumber(decValue))) Then Return New HeatCapacityFlowRate(Decimal.MaxValue, CType(mobjCurrentUnit, Unit))
        For Each g As HeatCapacityFlowRate In Values
            If (Not (IsValidNumber(g))) Then Return New HeatCapacityFlowRate(Decimal.MaxValue, CType(mobjCurrentUnit, Unit))
            decValue -= g(mobjCurrentUnit)
        Next
        Return New HeatCapacityFlowRate(decValue, CType(mobjCurrentUnit, Unit))
    End Function
#End Region

#Region "* Fonction de création *"
    ''' <summary>
    ''' Create NULL HeatCapacityFlowRate.
    ''' </summary>
    ''' <returns> the value null of HeatCapacityFlowRate object</returns>
    Public Shared Function Null() As HeatCapacityFlowRate
        ' The no-value object holds Decimal.MaxValue, and Add, Substract and the Double
        ' Convert all test for that value.
        Return (New HeatCapacityFlowRate(Decimal.MaxValue))
    End Function
#End Region

#Region "* Conversions *"

    Public Overloads Shared Function Convert(value As Decimal, From As Unit, [To] As Unit) As Decimal
        'Impossible conversion.
        If From Is Nothing Or [To] Is Nothing Then
            ' Either unit being Nothing gives the Decimal.MaxValue marker rather than an
            ' exception.
            Return Decimal.MaxValue
            'Conversion of identical values.
        ElseIf From.Equals([To]) Then
            ' The same unit returns the input with no round trip through the base unit.
            Return value
        Else
            'Convert.
            Dim objItem As New HeatCapacityFlowRate(value, From)
            'Return
            Return objItem([To])
        End If
    End Function
    Public Overloads Shared Function Convert(value As [Double], From As Unit, [To] As Unit) As [Double]
        'Impossible conversion.
        If From Is Nothing Or [To] Is Nothing Then
            ' Nothing units give Decimal.MaxValue as a Double (about 7.9E+28), not NaN.
            Return CDbl(Decimal.MaxValue)
            'Conversion of identical values.
        ElseIf From.Equals([To]) Then
            Return value
        Else
            ' Convert from double to decimal.
            Dim tempValue As Decimal
            ' NaN has no Decimal form, so it becomes the Decimal.MaxValue marker.
            If [Double].IsNaN(value) Then
                tempValue = Decimal.MaxValue
            Else
                ' CType throws OverflowException for infinities and magnitudes beyond the
                ' Decimal range.
                tempValue = CType(value, Decimal)
            End If

            ' Convert.
            Dim objItem As New HeatCapacityFlowRate(tempValue, From)

            ' Return.
            If (objItem.Value = Decimal.MaxValue) Then
                ' The marker is turned back into NaN, so a NaN input gives a NaN output.
                Return [Double].NaN
            Else
                Return CType(objItem([To]), [Double])
            End If
        End If
    End Function
#End Region


End Class

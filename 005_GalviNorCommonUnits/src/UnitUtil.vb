''' <summary>
''' Provides the helpers shared by the measure classes: the NaN and THRESHOLD markers, checks for
''' validity and zero denominators, tolerance comparison, formatting, unit lookup by symbol or
''' denotation, default base units, and min/max over measures. Friend overloads take raw Decimals
''' inside the library, and Public overloads take AMeasure instances and read them through Value in
''' their current unit. NaN (Decimal.MaxValue) means no value, and THRESHOLD (Decimal.MinValue) is a
''' second marker that formats as "0". Both fail the validity checks.
''' </summary>
Public Module UnitUtil

#Region "Constantes"

    Friend Const NaN As Decimal = Decimal.MaxValue
    Friend Const THRESHOLD As Decimal = Decimal.MinValue
    Friend Const LITRE_PER_BARREL As Decimal = 158.987D
    ''' <summary>
    ''' The same "no value" marker under the names the measure classes use. The Double forms are
    ''' what the Double Convert functions return for a missing unit.
    ''' </summary>
    Friend Const INVALID_NUMBER As Decimal = NaN
    Friend Const DOUBLE_INVALID_NUMBER As Double = CDbl(NaN)
    Friend Const InvalidValue As Decimal = NaN
    ''' <summary>
    ''' Unlike the other names here, this one is Double.NaN, not the Decimal.MaxValue marker.
    ''' </summary>
    Friend Const InvalidValueDouble As Double = Double.NaN

#End Region


#Region "Niveau instance"

    Friend Function AreAlmostEqual(ByVal Expected As Decimal, ByVal Actual As Decimal, Optional ByVal Precision As Integer = 10) As Boolean
        ' The Double from Math.Pow is converted to Decimal. Precision 2 gives 0.01, so 1.004 and
        ' 1.011 (difference 0.007) count as equal.
        Dim Tolerence As Decimal = Math.Pow(10, -Precision)
        If Not Expected.Equals(Actual) Then
            ' Two identical markers are equal through the first test. A marker against any other
            ' value is never almost equal.
            If Not AreValidNumbers(Expected, Actual) Then
                Return False
            End If
            If Math.Abs(Expected - Actual) > Tolerence Then
                Return False
            End If
        End If
        Return True
    End Function

    Friend Function IsTreshold(ByVal Value As Decimal) As Boolean
        If Value.Equals(THRESHOLD) Then
            Return True
        Else
            Return False
        End If
    End Function

    Friend Function AreValidNumbers(ByVal ParamArray Values() As Decimal) As Boolean
        If Values Is Nothing Then
            Return False
        End If
        For Each value As Decimal In Values
            ' Stops at the first marker. An empty ParamArray passes.
            If Not IsValidNumber(value) Then Return False
        Next
        Return True
    End Function

    Friend Function FormatNumber(ByVal Value As Decimal, Optional ByVal Precision As Integer = 1, Optional ByVal FormatProvider As IFormatProvider = Nothing) As String
        ' Zero returns early as "0", without any decimals.
        If Value = Decimal.Zero Then
            Return "0"
        End If
        If (Precision < 0) Then Precision = 0
        ' "N" adds group separators from the culture. For example, 1234.5 at precision 1 gives
        ' "1,234.5" in an en-US culture.
        Dim Format As String = "N" & Precision
        If Value = UnitUtil.NaN Then Return "---"
        If Value = UnitUtil.THRESHOLD Then Return "0"
        If FormatProvider Is Nothing Then 'Si une culture n'est pas spécifiée
            Return Value.ToString(Format)
        Else
            Return Value.ToString(Format, FormatProvider)
        End If
    End Function

    <Runtime.CompilerServices.Extension()>
    Friend Function IsValidDenominator(ByVal Value As Decimal) As Boolean
        If Value = Decimal.Zero Then 'Jamais 0
            Return False
        End If
        If Value = UnitUtil.NaN Then Return False
        If Value = UnitUtil.THRESHOLD Then Return False
        Return True
    End Function

    <Runtime.CompilerServices.Extension()>
    Friend Function IsValidNumber(ByVal Value As Decimal) As Boolean
        If Value = UnitUtil.NaN Then Return False
        If Value = UnitUtil.THRESHOLD Then Return False
        Return True
    End Function
#End Region


#Region "Méthodes publiques"

#Region "Niveau classe de mesure"

    Public Function IsTreshold(ByVal Value As AMeasure) As Boolean
        If Value Is Nothing Then
            Return False
        End If
        ' Reads Value in the measure's current unit; the markers come back through it unchanged.
        Return IsTreshold(CType(CType(Value, AMeasure), AMeasure).Value)
    End Function

    Public Function AreValidNumbers(ByVal ParamArray Values() As AMeasure) As Boolean
        If Values Is Nothing Then
            Return False
        End If
        For Each value As AMeasure In Values
            ' Any Nothing element fails the whole set.
            If value Is Nothing Then Return False
            If Not IsValidNumber(CType(value, AMeasure)) Then Return False
        Next
        Return True
    End Function

#Region "FormatNumbers"

    Public Function FormatNumber(ByVal Value As VolumeFlowLiquid, Optional ByVal Precision As Integer = 1, Optional ByVal FormatProvider As IFormatProvider = Nothing) As String
        ' Picked by overload resolution over the AMeasure version for these two types. It formats
        ' the current-unit Value without the unit's precision bonus, and a zero value gives "0".
        Return FormatNumber(Value.Value, Precision, FormatProvider)
    End Function

    Public Function FormatNumber(ByVal Value As VolumeFlowGas, Optional ByVal Precision As Integer = 1, Optional ByVal FormatProvider As IFormatProvider = Nothing) As String
        Return FormatNumber(Value.Value, Precision, FormatProvider)
    End Function

#End Region

#End Region

#End Region

    Public Function FormatNumber(ByVal Value As AMeasure, Optional ByVal Precision As Integer = 1, Optional ByVal FormatProvider As IFormatProvider = Nothing) As String
        If Value Is Nothing Then
            Return "---"
        End If
        ' The bonus is added before the clamp, so precision 1 with a bonus of 2 formats with "N3".
        ' There is no zero shortcut here, so 0 prints as "0.000".
        Precision += Value.CurrentUnitDecimalPrecisionBonus
        If (Precision < 0) Then Precision = 0
        Dim Format As String = "N" & Precision
        If Value.Value = UnitUtil.NaN Then Return "---"
        If Value.Value = UnitUtil.THRESHOLD Then Return "0"
        If FormatProvider Is Nothing Then 'Si une culture n'est pas spécifiée
            Return Value.Value.ToString(Format)
        Else
            Return Value.Value.ToString(Format, FormatProvider)
        End If

    End Function

#Region "Legacy convertUnit"
    ''' <summary>
    ''' Ancienne routine de conversion
    ''' </summary>
    Public Function ConvertUnit(ByVal ActualUnit As enumUnit, ByVal Value As Decimal, ByVal WantedUnit As enumUnit) As Decimal
        Try
            ' Only NaN is passed through. Any pair of units not handled below also returns NaN.
            If Value = UnitUtil.NaN Then
                Return UnitUtil.NaN
            End If
            Select Case ActualUnit
                Case enumUnit.kg_per_s
                    Select Case WantedUnit
                        Case enumUnit.t_per_h
                            ' Goes through Double, so the result carries Double precision. For
                            ' example, 2 kg/s gives 7.2 t/h.
                            Return CType(Value, Double) * 3.6
                        Case enumUnit.kg_per_min
                            Return Value * 60
                    End Select
                Case enumUnit.kg_per_min
                    Select Case WantedUnit
                        Case enumUnit.kg_per_s
                            Return Value / 60
                    End Select
                Case enumUnit.psia
                    Select Case WantedUnit
                        Case enumUnit.psig
                            ' A fixed offset of 14.7: 14.7 psia gives 0 psig.
                            Return CType(Value, Double) - 14.7
                    End Select
                Case enumUnit.psig
                    Select Case WantedUnit
                        Case enumUnit.psia
                            Return CType(Value, Double) + 14.7
                    End Select
                Case enumUnit.Dollar_per_year
                    Select Case WantedUnit
                        Case enumUnit.ThousandDollar_per_year
                            Return Value / 1000
                    End Select
                Case enumUnit.ThousandDollar_per_year
                    Select Case WantedUnit
                        Case enumUnit.Dollar_per_year
                            Return Value * 1000
                    End Select
            End Select
            Return UnitUtil.NaN
        Catch ex As Exception
            Throw
        End Try
    End Function
#End Region

    Public Function DenotationToUnit(ByVal Denotation As String, ByVal Unit As AUnit) As AUnit
        For Each U As AUnit In Unit.AllUnits
            ' Exact, case-sensitive match, unlike the CurrentUnitDenotation setter. It returns
            ' Nothing when no unit matches.
            If U.Denotation.Equals(Denotation) Then
                Return U
            End If
        Next
        Return Nothing
    End Function

    Public Function GetUnitsList(ByVal Unit As AUnit, ByVal Index As Integer) As IEnumerable(Of AUnit)
        ' The cast succeeds only if the object returned by Grouping actually implements
        ' IEnumerable(Of AUnit); otherwise it throws InvalidCastException.
        Return DirectCast(Unit.Grouping(Index), IEnumerable(Of AUnit))
    End Function

    Public Function InitializeDefaultUnits() As IDictionary(Of enumUnitType, AUnit)
        ' Each call builds a new list of 16 base units. SortedList orders entries by enum value,
        ' not by insertion order, and Add would throw on a repeated key.
        Dim members As SortedList(Of enumUnitType, AUnit) = New SortedList(Of enumUnitType, AUnit)
        members.Add(enumUnitType.Temperature, Temperature.Unit.BaseUnit)
        members.Add(enumUnitType.DeltaTemperature, DeltaTemperature.Unit.BaseUnit)
        members.Add(enumUnitType.Pressure, Pressure.Unit.BaseUnit)
        members.Add(enumUnitType.PressureDrop, PressureDrop.Unit.BaseUnit)
        members.Add(enumUnitType.Density, Density.Unit.BaseUnit)
        members.Add(enumUnitType.ElectricPower, ElectricPower.Unit.BaseUnit)
        members.Add(enumUnitType.CoolingLoad, CoolingLoad.Unit.BaseUnit)
        members.Add(enumUnitType.MassFlow, MassFlow.Unit.BaseUnit)
        members.Add(enumUnitType.MolecularWeight, MolecularWeight.Unit.BaseUnit)
        members.Add(enumUnitType.HeatLoad, HeatLoad.Unit.BaseUnit)
        members.Add(enumUnitType.SpecificHeat, SpecificHeat.Unit.BaseUnit)
        members.Add(enumUnitType.SpecificConsumptionCompressedAir, SpecificConsumptionCompressedAir.Unit.BaseUnit)
        members.Add(enumUnitType.SteamProduction, SteamProduction.Unit.BaseUnit)
        members.Add(enumUnitType.SpecificConsumptionRefrigeration, SpecificConsumptionRefrigeration.Unit.BaseUnit)
        members.Add(enumUnitType.VolumeFlowLiquid, VolumeFlowLiquid.Unit.BaseUnit)
        members.Add(enumUnitType.VolumeFlowGas, VolumeFlowGas.Unit.BaseUnit)
        Return members
    End Function

    Public Function IsValidDenominator(ByVal Value As AMeasure, ByVal Unit As AMeasure.Unit) As Boolean
        If Value Is Nothing Then
            Return False
        End If
        ' The markers are checked in the current unit, and zero is checked in the given unit.
        If Value.Value = UnitUtil.NaN Then Return False
        If Value.Value = UnitUtil.THRESHOLD Then Return False
        If Value.Value(Unit) = Decimal.Zero Then Return False
        Return True
    End Function

    Public Function IsValidNumber(ByVal Value As AMeasure) As Boolean
        If Value Is Nothing Then
            Return False
        End If
        If Value.Value = UnitUtil.NaN Then Return False
        If Value.Value = UnitUtil.THRESHOLD Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Extension form for HeatLoad (load.IsValidNumber). It is not typed on AMeasure, where it would
    ''' capture the unqualified IsValidNumber(x) calls made inside the measure classes.
    ''' </summary>
    <Runtime.CompilerServices.Extension()>
    Friend Function IsValidNumber(ByVal Value As HeatLoad) As Boolean
        Return IsValidNumber(CType(Value, AMeasure))
    End Function

    Public Function SymbolToUnit(ByVal Symbol As String, ByVal Unit As AUnit) As AUnit
        For Each U As AUnit In Unit.AllUnits
            ' Exact, case-sensitive match against the possibly localized symbol.
            If U.Symbol.Equals(Symbol) Then
                Return U
            End If
        Next
        Return Nothing
    End Function

#Region "Min - Max"

    Public Function UnitMin(ByVal ParamArray Measures() As AMeasure) As AMeasure
        Dim min As AMeasure = Nothing
        Dim i As Integer = 1
        ' Returns Nothing for an empty list. The first of several equal measures wins. A Nothing
        ' element makes the comparison throw, and NaN measures are picked only if every measure is
        ' NaN.
        If Measures.Length > 0 Then
            min = Measures(0)
        End If
        While (i < Measures.Length)
            If min > Measures(i) Then
                min = Measures(i)
            End If
            i = i + 1
        End While
        Return min
    End Function

    Public Function UnitMax(ByVal ParamArray Measures() As AMeasure) As AMeasure
        Dim max As AMeasure = Nothing
        Dim i As Integer = 1
        If Measures.Length > 0 Then
            max = Measures(0)
        End If
        While (i < Measures.Length)
            ' Uses operator <, so NaN (Decimal.MaxValue) wins over every other value, and
            ' THRESHOLD is picked only if all measures are THRESHOLD.
            If max < Measures(i) Then
                max = Measures(i)
            End If
            i = i + 1
        End While
        Return max
    End Function

#End Region


End Module

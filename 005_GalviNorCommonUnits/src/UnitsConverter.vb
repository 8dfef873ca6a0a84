''' <summary>
''' Converts a number between two units of one family, for callers that hold units as IUnit.
''' The density families go through their own Convert (liquid flows and liquid costs with water
''' at 4 °C); energy costs through EnergyCost.Convert.
''' </summary>
Public NotInheritable Class UnitsConverter

    Private Sub New()
    End Sub

    Public Shared Function Convert(ByVal value As Double, ByVal from As IUnit, ByVal [to] As IUnit) As Double
        If from Is Nothing Or [to] Is Nothing Then Return UnitUtil.DOUBLE_INVALID_NUMBER
        If Not from.AllUnits.Contains([to]) Then Throw New InvalidOperationException("Units of different families")
        If Double.IsNaN(value) Then Return Double.NaN
        If from.Equals([to]) Then Return value

        If TypeOf from Is EnergyCost.EnergyUnit Then
            Return EnergyCost.Convert(value, CType(from, EnergyCost.EnergyUnit), CType([to], EnergyCost.EnergyUnit))
        ElseIf TypeOf from Is AbstractVolumeFlow.Unit Then
            Return VolumeFlowLiquid.Convert(value, from, [to])
        ElseIf TypeOf from Is AbstractVolumeCost.Unit Then
            Return VolumeLiquidCost.Convert(New Decimal(value), CType(from, AbstractVolumeCost.Unit), CType([to], AbstractVolumeCost.Unit))
        End If
        Dim decValue As Decimal = New Decimal(value)
        If Not UnitUtil.IsValidNumber(decValue) Then Return value
        Return CType([to], AUnit).FromBaseUnit(CType(from, AUnit).ToBaseUnit(decValue))
    End Function

End Class

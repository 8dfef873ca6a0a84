' Holds a heat load per mass of newsprint as a decimal in the base unit GJ/admt, with MMBtu/admt
' as the only other unit. A value is set either directly in a chosen unit or by dividing a
' HeatLoad by a MassFlow. It is read back in any unit through the default indexer inherited from
' AMeasure, and each nested Unit supplies a linear ToBaseUnit/FromBaseUnit pair. The shared
' Convert overloads wrap that round trip for bare numbers. They use Decimal.MaxValue as the
' failure value, and the Double overload maps it to and from NaN.
Option Strict Off

Imports GalviNor.Common.Units.MSG
Imports GalviNor.Common.Units.HeatLoadPerMass
Imports GalviNor.Common.Units.Mass
Imports GalviNor.Common.Units.HeatLoad
Imports GalviNor.Common.Units.UnitUtil
Imports System
Imports System.Math
Imports System.Collections.Generic


Public Class HeatLoadPerMassNewprint

  Inherits AMeasure

  Public Const Denotation As String = "Heat load per mass for news print"

  Public Overrides ReadOnly Property GetBaseUnit As AMeasure.Unit
    Get
      Return Unit.BaseUnit
    End Get
  End Property

  Public Sub New(ByVal Value As Decimal)
    Me.New(Value, Unit.BaseUnit)
  End Sub

  Public Sub New(ByVal Value As Decimal, ByVal Unit As Unit)
    MyBase.New(Value, Unit)
  End Sub

  Public Sub New(ByVal Copie As HeatLoadPerMassNewprint)
    Me.New(Copie.Value, Copie.mobjCurrentUnit)
  End Sub

  Public Sub New()
    Me.New(Decimal.Zero)
  End Sub

  ''' <summary>
  ''' Starts at zero in the base unit, so a missing operand or a failed validity check leaves zero
  ''' rather than throwing. Both operands are read in fixed units so the quotient lands directly in
  ''' GJ/admt: 36 GJ/h over 12 t/h gives 3.
  ''' </summary>
  Public Sub New(ByVal Energy As HeatLoad, ByVal Mass As MassFlow)
    Me.New(Decimal.Zero)
    If Energy Is Nothing Or Mass Is Nothing Then Exit Sub
    Dim MassFlowVal As Decimal = Mass(MassFlow.Unit.MetricTonPerHour)
    Dim HeatLoaVal As Decimal = Energy(HeatLoad.Unit.GigaJoulePerHour)
    If IsValidDenominator(MassFlowVal) And IsValidNumber(HeatLoaVal) Then
      ' Writes the base-unit field directly with no unit conversion, because GJ/h divided by t/h
      ' is already GJ/admt.
      mdecValueBaseUnit = HeatLoaVal / MassFlowVal
      mobjCurrentUnit = Unit.GJPerADMT
    End If
  End Sub
  Public Overrides Function Clone() As Object
    Return New HeatLoadPerMassNewprint(Me)
  End Function

  Public Overloads Shared Function Convert(ByVal value As Decimal, ByVal From As Unit, ByVal [To] As Unit) As Decimal
    ' Missing units yield Decimal.MaxValue as the out-of-range marker; equal units return the
    ' input untouched, so no rounding round trip happens.
    If (From Is Nothing) Or ([To] Is Nothing) Then Return Decimal.MaxValue
    If From.Equals([To]) Then Return value
    Return (New HeatLoadPerMassNewprint(value, From))([To])
  End Function

  Public Overloads Shared Function Convert(ByVal value As Double, ByVal From As Unit, ByVal [To] As Unit) As Double
    If (From Is Nothing) Or ([To] Is Nothing) Then Return CDbl(Decimal.MaxValue)
    If From.Equals([To]) Then Return value
    ' NaN has no Decimal form, so it is carried in as Decimal.MaxValue and turned back into NaN; a
    ' finite Double beyond the Decimal range makes CDec throw OverflowException.
    Dim clsTMP As HeatLoadPerMassNewprint = New HeatLoadPerMassNewprint(If(Double.IsNaN(value), Decimal.MaxValue, CDec(value)), From)
    If clsTMP.Value = Decimal.MaxValue Then Return Double.NaN
    Return clsTMP([To])
  End Function

  Public MustInherit Class Unit
    Inherits AMeasure.Unit
    Public Shared GJPerADMT As Unit = New mGJPerADMT()
    Public Shared MMBtuPerADMT As Unit = New mMMBTUPerADMT()

    ''' <summary>
    ''' Shared fields initialise in declaration order, so BaseUnit must stay below GJPerADMT or it
    ''' would be Nothing.
    ''' </summary>
    Public Shared BaseUnit As Unit = GJPerADMT
    Private Const GJ_TO_MMBTU As Decimal = 0.94781712031332D

    Public Overrides ReadOnly Property AllUnits() As System.Collections.Generic.IEnumerable(Of IUnit)
      Get
        Return New List(Of IUnit) From {GJPerADMT, MMBtuPerADMT}
      End Get
    End Property

    Default Public Overrides ReadOnly Property Grouping(ByVal Index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
      Get
        Return Me.AllUnits()
      End Get
    End Property

    ''' <summary>
    ''' Private, so only the nested unit classes can derive from Unit; each unit here gets a
    ''' precision bonus of 2.
    ''' </summary>
    Private Sub New(ByVal Symbol As String, ByVal Denotation As String)
      MyBase.New(Symbol, Denotation)
      mintDecimalPrecisionBonus = 2
    End Sub

    Protected Class mGJPerADMT
      Inherits Unit
      Public Sub New()
        MyBase.New("GJ/admt of newsprint", "GigaJoulePerADMT")
      End Sub
      Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
        Get
          Return enumMeasurementSystem.Metric
        End Get
      End Property
      Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
        Return Value
      End Function
      Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
        Return Value
      End Function
    End Class
    Protected Class mMMBTUPerADMT
      Inherits Unit
      Public Sub New()
        MyBase.New("MMBTU/admt of newsprint", "MMBTUPerADMT")
      End Sub
      Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
        Get
          Return enumMeasurementSystem.Imperial
        End Get
      End Property
      ''' <summary>
      ''' Example: 10 GJ/admt becomes 9.4781712031332 MMBtu/admt, and ToBaseUnit divides by the same
      ''' factor to come back.
      ''' </summary>
      Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
        Return Value * GJ_TO_MMBTU
      End Function
      Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
        Return Value / GJ_TO_MMBTU
      End Function
    End Class
  End Class

End Class

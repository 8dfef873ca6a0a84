''' <summary>
''' Represents an amount of material that can be read as mass, in kilograms or metric tons, or as
''' volume, in cubic meters, through one base value in kilograms held by AMeasure. A Density object
''' kept alongside the value links mass and volume. The Value property, the unit switch and the
''' constructors use ToBaseUnitDensity or FromBaseUnitDensity when the unit uses density and the
''' density is positive, and the plain conversions otherwise. Setting Density or
''' CurrentUnitDenotation runs the stored base value through the current unit's density conversion
''' again. Throughout, -1 marks an invalid or unavailable value.
''' </summary>
Public Class MassVolume : Inherits AMeasure


#Region "Constants"
  Public Const Denotation As String = "Mass Volume"
#End Region

#Region "Variables"
    ''' <summary>
    ''' The constructors and the Density setter wrap every incoming density in a new Density before
    ''' keeping it here.
    ''' </summary>
    Private _density As Density = Nothing
#End Region

#Region "Properties"
    ''' <summary>
    ''' Value in the current unit
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Property Value As Decimal
        Get
            ' Reads through the unit-specific property below with the current unit, so density
            ' handling and the -1 sentinel apply the same way.
            Return Me(CType(mobjCurrentUnit, Unit))
        End Get
        Set(value As Decimal)
            Dim u As Unit = CType(mobjCurrentUnit, Unit)
            ' Invalid numbers, such as the -1 sentinel, are stored as they are, without
            ' conversion.
            If Not UnitUtil.IsValidNumber(value) Then
                mdecValueBaseUnit = value
            ElseIf u.UsesDensity AndAlso _density.Value > 0 Then
                mdecValueBaseUnit = u.ToBaseUnitDensity(value, _density)
            Else
                mdecValueBaseUnit = u.ToBaseUnit(value)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Value for the parameter unit
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads ReadOnly Property Value(ByVal unit As Unit) As Decimal
        Get
            ' Each of these three cases yields -1: a density flagged as -1, no target unit, or a
            ' stored base value that is already the sentinel.
            If _density.Value = -1 Then Return -1
            If unit Is Nothing Then Return -1
            If mdecValueBaseUnit = -1 Then Return -1
            If unit.UsesDensity AndAlso _density.Value > 0 Then
                ' Example: a base of 1,600,000 with a density of 800 kg/m³ gives 1,600,000 / 1000
                ' / 800 = 2 m³.
                Return unit.FromBaseUnitDensity(mdecValueBaseUnit, _density)
            Else
                Return unit.FromBaseUnit(mdecValueBaseUnit)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Density
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Density As Density
        Set(value As Density)
            ' Copies the assigned density, so later changes to the caller's object do not reach
            ' this measure.
            _density = New Density(value)
            If Not _density Is Nothing AndAlso _density.Value > 0 Then
                ' With a positive density, the stored base value is passed again through the
                ' current unit's ToBaseUnitDensity as if it were a reading in that unit. For
                ' kilograms this leaves it unchanged, for metric tons it multiplies it by 1000,
                ' and for cubic meters by 1000 times the density.
                mdecValueBaseUnit = CType(mobjCurrentUnit, Unit).ToBaseUnitDensity(mdecValueBaseUnit, _density)
            End If
        End Set
        Get
            Return _density
        End Get
    End Property
    ''' <summary>
    ''' Current unit used, the first unit of the first grouping with the same symbol OR denotation is used.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Property CurrentUnitDenotation() As String
        Get
            Return mobjCurrentUnit.Denotation
        End Get
        Set(ByVal value As String)
            ' Only an exact, case-sensitive Denotation match switches the unit; an unknown name
            ' leaves both the unit and the value unchanged.
            For Each unit As Unit In mobjCurrentUnit.AllUnits
                If unit.Denotation.Equals(value) Then
                    mobjCurrentUnit = unit
                    ' For a unit without density, or when the density is missing or not positive,
                    ' the unit changes but the stored base value does not.
                    If Not unit.UsesDensity Or _density Is Nothing OrElse _density.Value <= 0 Then
                        Exit Property
                    End If
                    ' Switching to cubic meters with a positive density runs the stored base value
                    ' through ToBaseUnitDensity, just as the Density setter does.
                    mdecValueBaseUnit = unit.ToBaseUnitDensity(mdecValueBaseUnit, _density)
                    Exit Property
                End If
            Next
        End Set
    End Property
#End Region


#Region "Overrides Properties"
    Overrides ReadOnly Property GetBaseUnit As AMeasure.Unit
        Get
            Return Unit.BaseUnit
        End Get
    End Property
#End Region

#Region "Constructors"
    Public Sub New(ByVal value As Decimal, density As Density)
        Me.New(value, density, Unit.BaseUnit)
    End Sub
    Public Sub New(ByVal value As Decimal, density As Density, ByVal unit As Unit)
        ' The base constructor runs before _density is set, so a valid value is converted again
        ' below once the density is in place. An invalid value keeps whatever the base constructor
        ' stored.
        MyBase.New(value, unit)
        _density = New Density(density)
        mobjCurrentUnit = unit
        If UnitUtil.IsValidNumber(value) Then
            If UnitUtil.IsValidNumber(_density) Then
                ' Example: 2 m³ at 800 kg/m³ stores 2 × 1000 × 800 = 1,600,000; 2 t stores 2000
                ' whatever the density.
                mdecValueBaseUnit = unit.ToBaseUnitDensity(value, _density)
            Else
                ' Without a valid density, a density of 1 in the Density base unit is passed, so
                ' the conversion still receives a valid density object.
                mdecValueBaseUnit = unit.ToBaseUnitDensity(value, New Density(1, Density.Unit.BaseUnit))
            End If
        End If
    End Sub
    Public Sub New(ByVal copie As MassVolume)
        ' Rebuilds the copy in the source's current unit, then copies the stored base value
        ' directly so it matches the source exactly and does not go through another conversion.
        Me.New(copie(CType(copie.mobjCurrentUnit, Unit)), copie.Density, CType(copie.mobjCurrentUnit, Unit))
        mdecValueBaseUnit = copie.mdecValueBaseUnit
    End Sub
    Public Sub New()
        Me.New(0, New Density(0, Density.Unit.BaseUnit))
    End Sub
    Public Sub New(value As MassVolume, density As Density)
        ' Starts from the source's reading in kilograms, so the stored base value is in mass terms
        ' whatever the source's unit was.
        Me.New(value(MassVolume.Unit.Kilogram), density, MassVolume.Unit.Kilogram)
        ' The unit is then chosen from the source's denotation, with anything outside the three
        ' known units falling back to kilograms. Only the unit changes here, not the stored value.
        Dim val As String = value.CurrentUnitDenotation
        If val = MassVolume.Unit.Kilogram.Denotation Then
            mobjCurrentUnit = MassVolume.Unit.Kilogram
        ElseIf val = MassVolume.Unit.MetricTon.Denotation Then
            mobjCurrentUnit = MassVolume.Unit.MetricTon
        ElseIf val = MassVolume.Unit.CubicMeter.Denotation Then
            mobjCurrentUnit = MassVolume.Unit.CubicMeter
        Else
            mobjCurrentUnit = MassVolume.Unit.Kilogram
        End If

    End Sub
    Public Sub New(ByVal base As MassVolume, ByVal proposed As MassVolume)
        MyBase.New(base, proposed)
        ' Assigning through the Density property rather than the field means a positive merged
        ' density also runs the base value through the current unit's ToBaseUnitDensity again.
        Me.Density = New Density(base.Density, proposed.Density)
    End Sub
#End Region

#Region "Clone"
    Public Overrides Function Clone() As Object
        Return New MassVolume(Me)
    End Function
#End Region

#Region "Methods"
    Public Overloads Shared Function Convert(ByVal value As Decimal, ByVal from As Unit, ByVal [to] As Unit, ByVal density As Density) As Decimal
        ' Each missing argument returns the -1 sentinel. There is no shortcut for equal units, so
        ' a same-unit call also goes through the density-aware round trip.
        If from Is Nothing Then Return -1
        If density Is Nothing Then Return -1
        If [to] Is Nothing Then Return -1
        Return (New MassVolume(value, density, from))([to])
    End Function
    Public Overloads Shared Function Convert(ByVal value As Double, from As Unit, [to] As Unit, density As Density) As Double
        ' The Double overload reports missing arguments as NaN.
        If from Is Nothing Then Return Double.NaN
        If density Is Nothing Then Return Double.NaN
        If [to] Is Nothing Then Return Double.NaN
        Dim val As Decimal
        ' NaN becomes the -1 sentinel, which the constructor leaves unconverted and which comes
        ' back here as NaN. A literal -1 input does the same.
        If Double.IsNaN(value) Then
            val = -1
        Else
            val = value
        End If
        Dim inst As New MassVolume(val, density, from)
        ' inst.Value reads in the source unit, so the sentinel is caught before the conversion to
        ' the target unit.
        If inst.Value = -1 Then
            Return Double.NaN
        End If
        Return inst([to])
    End Function
#End Region

#Region "Units"
    MustInherit Class Unit : Inherits AMeasure.Unit

#Region "Constante"
        Public Const DefaultUnitsListIndex As Integer = 1
#End Region

#Region "Variables"
        ''' <summary>
        ''' Each concrete unit's constructor sets this; of the three units, only cubic meters set it
        ''' to True.
        ''' </summary>
        Private _usesDensity As Boolean = False
#End Region

#Region "Properties"
        Public ReadOnly Property UsesDensity As Boolean
            Get
                Return _usesDensity
            End Get
        End Property
#End Region

#Region "Constructors"
        ''' <summary>
        ''' Being Private, only the nested unit classes can call it, and each one passes 0 as the
        ''' precision bonus.
        ''' </summary>
        Private Sub New(symbol As String, denotation As String, Optional decimalPrecision As Integer = 0)
            MyBase.New(symbol, denotation)
            mintDecimalPrecisionBonus = decimalPrecision
        End Sub
#End Region

#Region "Methods"
        ''' <summary>
        ''' Each implementation returns -1 for an invalid value or density. Only cubic meters use
        ''' the density; the mass units fall back to their plain conversions.
        ''' </summary>
        Public MustOverride Function FromBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
        Public MustOverride Function ToBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
#End Region

#Region "Listes"
        Public Overrides ReadOnly Property AllUnits() As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                Return New List(Of IUnit) From {
                    Kilogram,
                    MetricTon,
                    CubicMeter
                }
            End Get
        End Property

#End Region

#Region "Units classes Prototypes"
        Protected Class MKilogram : Inherits Unit
            Public Sub New()
                MyBase.New("kg", "Kilogram", 0)
                _usesDensity = False
            End Sub
            Public Overrides ReadOnly Property Grouping(index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
                Get
                    Throw New NotImplementedException
                End Get
            End Property

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(value As System.Decimal) As System.Decimal
                    If Not UnitUtil.IsValidNumber(value) Then Return -1
                    Return value
            End Function

            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As System.Decimal
                    If Not UnitUtil.IsValidNumber(value) Then Return -1
                    Return value
            End Function

            Public Overrides Function FromBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                    If Not UnitUtil.IsValidNumber(value) Then Return -1
                    If Not UnitUtil.IsValidNumber(density) Then Return -1
                    Return FromBaseUnit(value)
            End Function

            Public Overrides Function ToBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return -1
                    If Not UnitUtil.IsValidNumber(density) Then Return -1
                    Return ToBaseUnit(value)
            End Function
        End Class
        Protected Class MMetricTon : Inherits Unit
            Public Sub New()
                MyBase.New("t", "MetricTon", 0)
                _usesDensity = False
            End Sub
            Public Overrides ReadOnly Property Grouping(index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
                Get
                    Throw New NotImplementedException
                End Get
            End Property

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(value As System.Decimal) As System.Decimal
                    ' Example: a base of 2500 kg reads as 2.5 t.
                    Return value / 1000
            End Function

            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As System.Decimal
                    Return value * 1000
            End Function

            Public Overrides Function FromBaseUnitDensity(value As Decimal, density As Density) As Decimal
                    If Not UnitUtil.IsValidNumber(value) Then Return -1
                    If Not UnitUtil.IsValidNumber(density) Then Return -1
                    Return FromBaseUnit(value)
            End Function

            Public Overrides Function ToBaseUnitDensity(value As Decimal, density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return -1
                    If Not UnitUtil.IsValidNumber(density) Then Return -1
                    Return ToBaseUnit(value)
            End Function
        End Class
        Protected Class MCubicMeter : Inherits Unit
            Public Sub New()
                MyBase.New("m³", "CubicMeter", 0)
                _usesDensity = True
            End Sub
            Public Overrides ReadOnly Property Grouping(index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
                Get
                    Throw New NotImplementedException
                End Get
            End Property

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(value As System.Decimal) As System.Decimal
                    If Not UnitUtil.IsValidNumber(value) Then Return -1
                    Return value / 1000
            End Function

            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As System.Decimal
                    If Not UnitUtil.IsValidNumber(value) Then Return -1
                    Return value * 1000
            End Function

            Public Overrides Function FromBaseUnitDensity(value As Decimal, density As Density) As Decimal
                    If Not UnitUtil.IsValidNumber(value) Then Return -1
                    If Not UnitUtil.IsValidNumber(density) Then Return -1
                    ' Divides by the density in kg/m³ after FromBaseUnit's division by 1000, which
                    ' undoes ToBaseUnitDensity below.
                    Return FromBaseUnit(value) / density(Density.Unit.KiloPerCubicMeter)
            End Function

            Public Overrides Function ToBaseUnitDensity(value As Decimal, density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return -1
                    If Not UnitUtil.IsValidNumber(density) Then Return -1
                    Return ToBaseUnit(value) * density(Density.Unit.KiloPerCubicMeter)
            End Function
        End Class
#End Region

#Region "Units Default Instances"
        ''' <summary>
        ''' BaseUnit and Kilogram are two distinct MKilogram instances that behave the same way.
        ''' </summary>
        Public Shared BaseUnit As Unit = New MKilogram
        Public Shared Kilogram As Unit = New MKilogram
        Public Shared MetricTon As Unit = New MMetricTon
        Public Shared CubicMeter As Unit = New MCubicMeter
#End Region

    End Class
#End Region

End Class

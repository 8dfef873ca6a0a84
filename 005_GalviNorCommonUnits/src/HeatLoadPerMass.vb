''' <summary>
''' Holds a specific heat duty, energy per tonne of mass flowed, with GJ per tonne as the base unit
''' and MMBtu per tonne as the only other unit. Its calculating constructor divides a HeatLoad in
''' GJ/h by a MassFlow in t/h so that the hours cancel, and it leaves zero when either input is
''' missing or unusable. The Convert overloads follow the Decimal.MaxValue/NaN conventions used by
''' HeatLoad, and the nested Unit class gives both units the same precision bonus.
''' </summary>
Public Class HeatLoadPerMass
    Inherits AMeasure

    Public Overrides ReadOnly Property GetBaseUnit() As AMeasure.Unit
        Get
            Return Unit.BaseUnit
        End Get
    End Property
#Region "Constants"
    Public Const Denotation As String = "Heat load per mass"
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Constructs a new HeatLoadPerMass measure with values in the base Units.
    ''' </summary>
    ''' <param name="Value">Value expressed in base Units</param>
    Public Sub New(ByVal Value As Decimal)
        MyClass.New(Value, Unit.BaseUnit)
    End Sub
    ''' <summary>
    ''' Constructs a new HeatLoadPerMass measure
    ''' </summary>
    ''' <param name="Value">Value expressed in base Units</param>
    ''' <param name="Unit">Unit of the value</param>
    Public Sub New(ByVal Value As Decimal, ByVal Unit As Unit)
        MyBase.New(Value, Unit)
    End Sub

    Public Sub New(ByVal Copie As HeatLoadPerMass)
        MyClass.New(Copie.Value, Copie.mobjCurrentUnit)
    End Sub

    Public Sub New()
        MyClass.New(0D)
    End Sub

    ''' <summary>
    ''' Starts at zero GJ/t, so a missing input, a zero or invalid mass, or an invalid energy leaves
    ''' 0 rather than the Decimal.MaxValue marker.
    ''' </summary>
    Public Sub New(Energy As HeatLoad, Mass As MassFlow)
        MyClass.New(0D)
        ' Or evaluates both checks; that is harmless here because neither check can throw.
        If Energy Is Nothing Or Mass Is Nothing Then Exit Sub

        ' The hour cancels when GJ/h is divided by t/h: 36 GJ/h over 12 t/h gives 3 GJ/t.
        Dim MassInTons As Decimal = Mass(MassFlow.Unit.MetricTonPerHour)
        Dim EnergyInGJ As Decimal = Energy(HeatLoad.Unit.GigaJoulePerHour)

        If MassInTons.IsValidDenominator And EnergyInGJ.IsValidNumber Then
            mdecValueBaseUnit = EnergyInGJ / MassInTons
            ' The unit is set again here because a value is now stored; GJPerton is already the
            ' base unit.
            mobjCurrentUnit = Unit.GJPerton
        End If
    End Sub

#End Region

    Public Overrides Function Clone() As Object
        Return New HeatLoadPerMass(Me)
    End Function

#Region "Operators"

    Public Overloads Shared Function Convert(ByVal value As Decimal, ByVal From As Unit, ByVal [To] As Unit) As Decimal
        If From Is Nothing Or [To] Is Nothing Then Return Decimal.MaxValue
        If From.Equals([To]) Then Return value

        Return (New HeatLoadPerMass(value, From))([To])
    End Function

    Public Overloads Shared Function Convert(ByVal value As Double, ByVal From As Unit, ByVal [To] As Unit) As Double
        ' This literal is the Double nearest to Decimal.MaxValue, matching the Decimal overload's
        ' marker for a missing unit.
        If From Is Nothing Or [To] Is Nothing Then Return 7.922816251426434E+28
        If From.Equals([To]) Then Return value

        Dim dec As Decimal
        ' NaN becomes the invalid marker here, and the check below turns that marker back into
        ' NaN.
        If Double.IsNaN(value) Then dec = Decimal.MaxValue Else dec = value
        Dim m As New HeatLoadPerMass(dec, From)

        If m.Value = Decimal.MaxValue Then
            Return Double.NaN
        Else
            Return m([To])
        End If
    End Function
#End Region

#Region "Units"
    ''' <summary>
    ''' Both units go through this constructor, which sets the same precision bonus of 2 for each.
    ''' </summary>
    Public MustInherit Class Unit
        Inherits AMeasure.Unit

        Public Shared GJPerton As Unit = New mGJPerTon
        Public Shared MMBtuPerton As Unit = New mMMBTUPerTon
        Public Shared BaseUnit As Unit = GJPerton

        ''' <summary>
        ''' 3 GJ/t × 0.9478 ≈ 2.843 MMBtu/t, and ToBaseUnit divides by the same factor.
        ''' </summary>
        Private Const GJ_TO_MMBTU As Decimal = 0.94781712031332D
        Public Overrides ReadOnly Property AllUnits As IEnumerable(Of IUnit)
            Get
                Return New List(Of IUnit) From {GJPerton, MMBtuPerton}
            End Get
        End Property
        ''' <summary>
        ''' The index is ignored; both units are always returned.
        ''' </summary>
        Default Public Overrides ReadOnly Property Grouping(Index As Integer) As IEnumerable(Of IUnit)
            Get
                Return AllUnits
            End Get
        End Property
        Private Sub New(ByVal Symbol As String, ByVal Denotation As String)
            MyBase.New(Symbol, Denotation)
            mintDecimalPrecisionBonus = 2
        End Sub

        Protected Class mGJPerTon
            Inherits Unit
            Public Sub New()
                MyBase.New("GJ/t", "GigaJoulePerTon")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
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
        Protected Class mMMBTUPerTon
            Inherits Unit
            Public Sub New()
                MyBase.New("MMBTU/t", "MMBTUPerTon")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * GJ_TO_MMBTU
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / GJ_TO_MMBTU
            End Function

        End Class

    End Class
#End Region
End Class

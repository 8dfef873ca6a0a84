''' <summary>
''' Represents a mass-per-energy quantity that AMeasure stores as one base value in kilograms per
''' kilowatt-hour, with pounds per kilowatt-hour as the only other unit. The nested Unit classes
''' convert a reading to and from that base value. The shared Convert helpers build a temporary
''' instance in the source unit and read it back in the target unit.
''' </summary>
Public Class MassHeatRate : Inherits AMeasure

#Region "Constants"
  Public Const Denotation As String = "Mass heat rate"
#End Region

#Region "Overrides Properties"
    Public Overrides ReadOnly Property GetBaseUnit As AMeasure.Unit
        Get
            Return Unit.BaseUnit
        End Get
    End Property
#End Region

#Region "Constructors"
    Public Sub New(ByVal value As Decimal)
        Me.New(value, Unit.BaseUnit)
    End Sub
    Public Sub New(ByVal value As Decimal, ByVal unit As Unit)
        MyBase.New(value, unit)
    End Sub
    Public Sub New(ByVal copie As MassHeatRate)
        ' Rebuilds from the source's reading in its current unit, so the copy keeps that unit
        ' instead of falling back to the base unit.
        Me.New(copie.Value, CType(copie.mobjCurrentUnit, Unit))
    End Sub
    Public Sub New()
        Me.New(0)
    End Sub
    Public Sub New(ByVal base As MassHeatRate, ByVal proposed As MassHeatRate)
        MyBase.New(base, proposed)
    End Sub
#End Region

#Region "Clone"
    Public Overrides Function Clone() As Object
        Return New MassHeatRate(Me)
    End Function
#End Region

#Region "Methods"
    Public Overloads Shared Function Convert(ByVal value As Decimal, ByVal from As Unit, ByVal [to] As Unit) As Decimal
        ' A missing unit on either side yields the sentinel -1.
        If from Is Nothing Or [to] Is Nothing Then Return -1
        ' When both units are the same, the value is returned without the round trip through the
        ' base value.
        If from.Equals([to]) Then Return value
        ' Example: 1 from kg/kWh to lb/kWh stores base 1 and reads it back as 1 × 2.2046 = 2.2046.
        Return (New MassHeatRate(value, from))([to])
    End Function
    Public Overloads Shared Function Convert(ByVal value As Double, from As Unit, [to] As Unit) As Double
        ' The Double overload signals a missing unit with Double.MaxValue rather than -1.
        If from Is Nothing Or [to] Is Nothing Then Return Double.MaxValue
        If from.Equals([to]) Then Return value
        Dim val As Decimal
        ' NaN cannot become a Decimal, so it is mapped to the -1 sentinel. A finite Double outside
        ' the Decimal range makes the assignment below throw OverflowException.
        If Double.IsNaN(value) Then
            val = -1
        Else
            val = value
        End If
        Dim inst As New MassHeatRate(val, from)
        ' Any input that ends up as -1, whether from NaN or a literal -1, is returned as NaN.
        If inst.Value = -1 Then
            Return Double.NaN
        End If
        Return inst([to])
    End Function
#End Region

#Region "Units"
    MustInherit Class Unit : Inherits AMeasure.Unit

#Region "Constant"
        Public Const DEFAULT_UNITS_LIST_INDEX As Integer = 0
        Friend Const KILOGRAM_TO_POUND As Decimal = 2.2046D 'https://www.weights-and-measures.com/Mass-Converter/kilogram-to-pound.html
#End Region

#Region "Constructors"
        Private Sub New(symbol As String, denotation As String)
            MyBase.New(symbol, denotation)
        End Sub
#End Region

#Region "Listes"
        Public Overrides ReadOnly Property AllUnits() As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                Return New List(Of IUnit) From {
                    KilogramPerKiloWattHour,
                    PoundPerKiloWattHour
                }
            End Get
        End Property

        ''' <summary>
        ''' Every index, including 1, yields the full unit list.
        ''' </summary>
        Public Overrides ReadOnly Property Grouping(ByVal index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                Select Case index
                    Case 1
                        Return AllUnits
                    Case Else
                        Return AllUnits
                End Select
            End Get
        End Property
#End Region

#Region "Units classes Prototypes"
        Protected Class mKilogramPerKiloWattHour : Inherits Unit
            Public Sub New()
                MyBase.New("kg/kWh", "KilogramPerKiloWattHour")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(value As System.Decimal) As System.Decimal
                    Return value
            End Function

            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As System.Decimal
                    Return value
            End Function
        End Class
        Protected Class mPoundPerKiloWattHour : Inherits Unit
            Public Sub New()
                MyBase.New("lb/kWh", "PoundPerKiloWattHour")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(value As System.Decimal) As System.Decimal
                    ' Converts from the base unit to pounds: 3 kg/kWh becomes 3 × 2.2046 = 6.6138
                    ' lb/kWh.
                    Return value * KILOGRAM_TO_POUND
            End Function

            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As System.Decimal
                    ' This is the inverse of FromBaseUnit: 2.2046 lb/kWh returns 1 kg/kWh.
                    Return value / KILOGRAM_TO_POUND
            End Function
        End Class
#End Region

#Region "Units Default Instances"
        Public Shared KilogramPerKiloWattHour As Unit = New mKilogramPerKiloWattHour
        ''' <summary>
        ''' Shared fields initialise in textual order, so BaseUnit must come after
        ''' KilogramPerKiloWattHour to point at that same instance and not at Nothing.
        ''' </summary>
        Public Shared BaseUnit As Unit = KilogramPerKiloWattHour
        Public Shared PoundPerKiloWattHour As Unit = New mPoundPerKiloWattHour
#End Region

    End Class
#End Region

End Class

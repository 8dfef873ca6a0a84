''' <summary>
''' Represents a mass held by the AMeasure base class and converts it among nine fixed units whose
''' shared instances live on the nested Unit class. Each unit subclass supplies FromBaseUnit and
''' ToBaseUnit as one multiply or divide by how many of that unit make one kilogram, so every
''' conversion passes through kilograms. Constructors funnel into the value-and-unit constructor,
''' with kilograms as the default unit and zero as the default value. The shared Convert overloads
''' build a temporary Mass in the source unit and read it back in the target unit through the base
''' default indexer, using Decimal.MaxValue as the null marker that Null also returns.
''' </summary>
Public Class Mass
    Inherits AMeasure
    Public Const Denotation As String = "Mass"

    ''' <summary>
    ''' Returns the shared Unit.BaseUnit, which is initialised to the very same object as
    ''' Unit.Kilogram.
    ''' </summary>
    Public Overrides ReadOnly Property GetBaseUnit As AMeasure.Unit
        Get
            Return Unit.BaseUnit
        End Get
    End Property

#Region " Constructeur(s) "
    ''' <summary>
    ''' The value is taken as kilograms because it chains with Unit.BaseUnit.
    ''' </summary>
    Public Sub New(ByVal value As Decimal)
        MyClass.New(value, Unit.BaseUnit)
    End Sub
    ''' <summary>
    ''' Every other constructor chains here, so this is the single path into the base constructor.
    ''' </summary>
    Public Sub New(ByVal Value As Decimal, ByVal Unit As Unit)
        MyBase.New(Value, Unit)
    End Sub
    Public Sub New(Copie As Mass)
        ' Rebuilds from the source's Value and current unit; only the unit reference is copied,
        ' not the unit object.
        MyClass.New(Copie.Value, Copie.mobjCurrentUnit)
    End Sub
    ''' <summary>
    ''' Default Constructor - base unit with a value of 0
    ''' </summary>
    Public Sub New()
        MyClass.New(0)
    End Sub
    Public Overrides Function Clone() As Object
        ' Goes through the copy constructor, so the clone starts with the same value and current
        ' unit.
        Return New Mass(Me)
    End Function

#Region "Static Value Properties"
    ''' <summary>
    ''' Returns typed nothing (Decimal.MaxValue)
    ''' </summary>

    Public Shared Shadows Function Null() As Mass
        ' Decimal.MaxValue in kilograms is the typed null marker; the Double Convert overload
        ' tests for this same value to return Double.NaN, and Shadows hides the base Null.
        Return New Mass(Decimal.MaxValue)
    End Function
#End Region

#End Region
#Region "Conversion Functions "
#Region "Decimal <-> Decimal"
    Public Shared Function Convert(ByVal value As Decimal, ByVal From As Unit, ByVal [To] As Unit) As Decimal
        ' Or evaluates both tests, and neither can throw; a missing unit yields the
        ' Decimal.MaxValue null marker instead of an exception.
        If From Is Nothing Or [To] Is Nothing Then Return Decimal.MaxValue
        ' Equal units return the input untouched, skipping a multiply and a divide that could
        ' round or overflow.
        If From.Equals([To]) Then Return value
        ' Builds a temporary Mass in From and reads it back in To through the base class's default
        ' indexer.
        Return (New Mass(value, From))([To])
    End Function

#End Region
#Region "Double <-> Double"
    Public Shared Function Convert(ByVal value As Double, ByVal From As Unit, ByVal [To] As Unit) As Double
        ' A missing unit gives Decimal.MaxValue widened to Double, unlike the NaN returned below
        ' for a null value.
        If From Is Nothing Or [To] Is Nothing Then Return Decimal.MaxValue
        If From.Equals([To]) Then Return value
        Dim tmpValue As Decimal
        ' NaN cannot become a Decimal, so it is mapped to the MaxValue null marker first; other
        ' values go through CType, which throws OverflowException for infinities or magnitudes
        ' beyond the Decimal range.
        If Double.IsNaN(value) Then
            tmpValue = Decimal.MaxValue
        Else
            tmpValue = CType(value, Decimal)
        End If
        Dim tempValue As New Mass(tmpValue, From)
        ' A null marker is reported as Double.NaN rather than converted, so NaN in gives NaN out.
        If tempValue.Value = Decimal.MaxValue Then Return Double.NaN
        Return tempValue([To])
    End Function

#End Region

#End Region
#Region " Nested types "
    ''' <summary>
    ''' Base for the mass units; its constructor is private, so only classes nested inside it can
    ''' derive from it, and outside code reaches units through the shared fields below.
    ''' </summary>
    Public MustInherit Class Unit
        Inherits AMeasure.Unit
#Region "Static Const"
        Public Shared Milligram As Unit = New mMilligram
        Public Shared Gram As Unit = New mGram
        Public Shared Kilogram As Unit = New mKiloGram
        Public Shared MetricTon As Unit = New mMetricTon
        Public Shared USTon As Unit = New mUSTon
        Public Shared KiloTonne As Unit = New mKiloTonne
        Public Shared MegaTonne As Unit = New mMegaTonne
        Public Shared Pounds As Unit = New mPounds
        Public Shared KiloPounds As Unit = New mKiloPounds
        ''' <summary>
        ''' Each _IN_KILO constant is how many of that unit make one kilogram: 1 kg is 1,000,000 mg,
        ''' 1000 g, 0.001 t or 2.20462 lb.
        ''' </summary>
        Const MILLIGRAM_IN_KILO As Decimal = 1000000
        Const GRAM_IN_KILO As Decimal = 1000
        Const METRICTON_IN_KILO As Decimal = 0.001D
        Const KILOTONNE_IN_KILO As Decimal = 0.000001D
        Const MEGATONNE_IN_KILO As Decimal = 0.000000001D
        Const IMPERIALTON_IN_KILO As Decimal = 0.000984206528D
        Const SHORTTON_IN_KILO As Decimal = 0.00110231D
        Const POUND_IN_KILO As Decimal = 2.20462D
        Const KILOPOUND_IN_KILO As Decimal = 0.00220462D
        ''' <summary>
        ''' Must stay after the Kilogram line: shared initialisers run in textual order, and placed
        ''' above it this would copy Nothing.
        ''' </summary>
        Public Shared BaseUnit As Unit = Kilogram
#End Region

#Region "Properties"

        ''' <summary>
        ''' A new list is built on each call, so callers may change it without touching the shared
        ''' units.
        ''' </summary>
        Public Overrides ReadOnly Property AllUnits As IEnumerable(Of IUnit)
            Get
                Return New List(Of IUnit) From {Milligram, Gram, Kilogram, MetricTon, USTon, KiloTonne, MegaTonne, Pounds, KiloPounds}
            End Get
        End Property

        ''' <summary>
        ''' Default property returning preset subsets for indexes 1 to 6, for example index 3 gives
        ''' MetricTon and USTon; zero, negative and larger indexes fall back to the full list.
        ''' </summary>
        Public Overrides Default ReadOnly Property Grouping(ByVal Index As Integer) As IEnumerable(Of IUnit)
            Get
                Dim UnitsList As New List(Of IUnit)
                Select Case Index
                    Case (1)
                        UnitsList.Add(Kilogram)
                        UnitsList.Add(Pounds)
                    Case (2)
                        UnitsList.Add(Kilogram)
                        UnitsList.Add(Pounds)
                        UnitsList.Add(KiloPounds)
                    Case (3)
                        UnitsList.Add(MetricTon)
                        UnitsList.Add(USTon)
                    Case (4)
                        UnitsList.Add(Kilogram)
                        UnitsList.Add(MetricTon)
                        UnitsList.Add(Pounds)
                        UnitsList.Add(USTon)
                    Case (5)
                        UnitsList.Add(MetricTon)
                        UnitsList.Add(USTon)
                        UnitsList.Add(KiloTonne)
                        UnitsList.Add(MegaTonne)
                    Case (6)
                        UnitsList.Add(Kilogram)
                        UnitsList.Add(Gram)
                        UnitsList.Add(Milligram)
                        UnitsList.Add(Pounds)
                    Case Else
                        Return AllUnits
                End Select
                Return UnitsList
            End Get
        End Property

#End Region
#Region " constructeur "
        ''' <summary>
        ''' Private, so only the nested unit classes below can call it; each passes its display
        ''' symbol and name to the base unit.
        ''' </summary>
        Private Sub New(symbol As String, denotation As String)
            MyBase.New(symbol, denotation)
        End Sub
#End Region

#Region " Units definitions "

#Region "Milligram "
        Protected Class mMilligram
            Inherits Unit
            Public Sub New()
                MyBase.New("mg", "Milligram")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' Kilograms times 1,000,000: 0.25 kg becomes 250,000 mg. Inputs above about 7.9e22
                ' kg, including the Decimal.MaxValue marker, overflow and throw.
                Return Value * MILLIGRAM_IN_KILO
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                ' Inverse of FromBaseUnit: 250,000 mg / 1,000,000 = 0.25 kg.
                Return Value / MILLIGRAM_IN_KILO
            End Function
        End Class
#End Region
#Region "Gram "
        Protected Class mGram
            Inherits Unit
            Public Sub New()
                MyBase.New("g", "Gram")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 2.5 kg × 1000 = 2500 g; ToBaseUnit divides by the same constant.
                Return Value * GRAM_IN_KILO
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / GRAM_IN_KILO
            End Function
        End Class
#End Region
#Region "Kilogram "
        Protected Class mKiloGram
            Inherits Unit
            Public Sub New()
                MyBase.New("kg", "Kilogram")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' Kilogram is the base unit, so both directions are the identity.
                Return Value
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value
            End Function
        End Class
#End Region
#Region "Metric Ton "
        Protected Class mMetricTon
            Inherits Unit
            Public Sub New()
                MyBase.New("t", "MetricTon")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' Multiplies by 0.001 because a kilogram is a thousandth of a metric ton: 1500 kg
                ' gives 1.5 t.
                Return Value * METRICTON_IN_KILO
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / METRICTON_IN_KILO
            End Function
        End Class
#End Region
#Region "US Ton "
        Protected Class mUSTon
            Inherits Unit
            ''' <summary>
            ''' Build a unit of US ton as specified 
            ''' </summary>
            Public Sub New()
                MyBase.New("t (us)", "USTon")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    ' Reported as Imperial, the same system as Pounds and KiloPounds.
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 1000 kg × 0.00110231 = 1.10231 short tons; ToBaseUnit divides by the same
                ' factor.
                Return Value * SHORTTON_IN_KILO
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / SHORTTON_IN_KILO
            End Function
        End Class
#End Region
#Region "Pounds "
        Protected Class mPounds
            Inherits Unit
            ''' <summary>
            ''' Build a unity of Pounds as specified 
            ''' </summary>
            Public Sub New()
                MyBase.New("lb", "Pounds")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 10 kg × 2.20462 = 22.0462 lb.
                Return Value * POUND_IN_KILO
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / POUND_IN_KILO
            End Function
        End Class
#End Region
#Region "Kilo Pounds "
        Protected Class mKiloPounds
            Inherits Unit
            Public Sub New()
                MyBase.New("klb", "KiloPounds")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 1000 kg × 0.00220462 = 2.20462 klb, one thousandth of the pound figure.
                Return Value * KILOPOUND_IN_KILO
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / KILOPOUND_IN_KILO
            End Function
        End Class
#End Region
#Region "Kilo Tonne "
        Protected Class mKiloTonne
            Inherits Unit
            ''' <summary>
            ''' Build a unity of Kilo-Metric Ton as specified 
            ''' </summary>
            Public Sub New()
                MyBase.New("ktonne", "KiloTonne")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 2,000,000 kg × 0.000001 = 2 kilotonnes.
                Return Value * KILOTONNE_IN_KILO
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / KILOTONNE_IN_KILO
            End Function

        End Class
#End Region
#Region "Mega Tonne "
        Protected Class mMegaTonne
            Inherits Unit
            ''' <summary>
            ''' Build a unity of Mega-Metric Ton as specified 
            ''' </summary>
            Public Sub New()
                MyBase.New("Mtonne", "MegaTonne")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * MEGATONNE_IN_KILO
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                ' Dividing by 0.000000001 multiplies by a billion, so 3 megatonnes becomes
                ' 3,000,000,000 kg.
                Return Value / MEGATONNE_IN_KILO
            End Function
        End Class
#End Region

#End Region

    End Class
#End Region

End Class

''' <summary>
''' Cooling capacity with kW as base unit. Other units are reached by fixed factors.
''' </summary>
Public Class CoolingLoad
    Inherits AMeasure

#Region " MEMBRES "

    Public Const Denotation As String = "Cooling load"

#End Region

#Region "PROPRIETES"

    ''' <summary>
    ''' Every CoolingLoad reports kW as its base, whichever unit it was built with, because this
    ''' returns the shared KiloWatt instance.
    ''' </summary>
    Public Overrides ReadOnly Property GetBaseUnit As AMeasure.Unit
        Get
            Return CoolingLoad.Unit.BaseUnit
        End Get
    End Property

#End Region

#Region " CONSTRUCTEURS "

    ''' <summary>
    ''' Without a unit the value is taken as kW, so New CoolingLoad(5) means 5 kW.
    ''' </summary>
    Public Sub New(ByVal Value As Decimal)
        Me.New(Value, CoolingLoad.Unit.BaseUnit)
    End Sub
    Public Sub New(ByVal Value As Decimal, ByVal Unit As CoolingLoad.Unit)
        MyBase.New(Value, Unit)
    End Sub
    Public Sub New(ByVal Copie As CoolingLoad)
        ' The copy keeps the source's current unit rather than converting to kW, so a copy of 3 TR
        ' is still 3 TR.
        Me.New(Copie.Value, Copie.mobjCurrentUnit)
    End Sub
    Public Sub New()
        ' Gives a zero load in kW.
        Me.New(0)
    End Sub
    ' Constructeur d'étendu
    Public Sub New(ByVal Base As CoolingLoad, ByVal Proposed As CoolingLoad)
        MyBase.New(Base, Proposed)
    End Sub
#End Region

    Public Overrides Function Clone() As Object
        ' Clone goes through the copy constructor, so the clone carries the same value and current
        ' unit as this instance.
        Return New CoolingLoad(Me)
    End Function

    ''' <summary>
    ''' If either unit is Nothing, this returns the NULL sentinel. Identical units return the value
    ''' untouched, avoiding a round trip through kW that could change its last digits.
    ''' </summary>
    Public Shared Function Convert(ByVal value As Decimal, ByVal From As CoolingLoad.Unit, ByVal [To] As CoolingLoad.Unit) As Decimal
        ' Parameter check (null check)
        If From Is Nothing Or [To] Is Nothing Then
            Return UnitConst.NULL
        ElseIf From.Equals([To]) Then
            Return value
        Else
            ' Different units are handled by building a temporary measure in From and reading it
            ' back in To, which leaves the unit classes' FromBaseUnit and ToBaseUnit to supply the
            ' factors.
            Dim CoolingLoadThing As New CoolingLoad(value, From)
            Return CoolingLoadThing.Value([To])
        End If
    End Function

    ''' <summary>
    ''' The Double overload mirrors the Decimal one but has to bridge to Decimal, which is where NaN
    ''' and range limits come in.
    ''' </summary>
    Public Shared Function Convert(ByVal value As Double, ByVal From As CoolingLoad.Unit, ByVal [To] As CoolingLoad.Unit) As Double
        ' Parameter check (null check)
        If From Is Nothing Or [To] Is Nothing Then
            Return UnitConst.[NULL]
        ElseIf From.Equals([To]) Then
            Return value
        Else
            Dim Valeur As Decimal
            ' NaN maps to the NULL sentinel. New Decimal throws OverflowException for infinities
            ' or values outside Decimal range.
            If Double.IsNaN(value) Then
                Valeur = UnitConst.NULL
            Else
                Valeur = New Decimal(value)
            End If
            Dim CoolingLoadThing As New CoolingLoad(Valeur, From)
            ' A NULL base value comes back as NaN, while a missing unit above returns
            ' UnitConst.NULL as a Double.
            If CoolingLoadThing.Value = UnitConst.NULL Then
                Return Double.NaN
            Else
                ' CDbl turns the Decimal result back into a Double, so digits beyond Double
                ' precision are dropped.
                Return CDbl(CoolingLoadThing.Value([To]))
            End If
        End If
    End Function

#Region " CLASSE COOLINGLOADUNIT "
    ''' <summary>
    ''' The constructor is Private, so only the classes nested here can derive from Unit, and the
    ''' four shared instances are the only units.
    ''' </summary>
    Public MustInherit Class Unit
        Inherits AMeasure.Unit

#Region " MEMBRES "
        ''' <summary>
        ''' Matches Case 4 of Grouping, the default list.
        ''' </summary>
        Public Const DEFAULT_UNITS_LIST_INDEX As Integer = 4

#End Region

#Region " LISTE DES INSTANCES "

        ''' <summary>
        ''' One shared instance per unit, created once when the type initialises; code compares
        ''' against these instances, as Convert does with From.Equals([To]).
        ''' </summary>
        Public Shared TonRefrigeration As Unit = New mTonRefrigeration
        Public Shared HorsePower As Unit = New mHorsePower
        Public Shared KiloWatt As Unit = New mKiloWatt
        Public Shared MMBTUPerHours As Unit = New mMMBtuPerhours
        ''' <summary>
        ''' Must stay after KiloWatt. Shared fields initialise in textual order, so placed earlier
        ''' it would be Nothing.
        ''' </summary>
        Public Shared BaseUnit As Unit = KiloWatt

#End Region

#Region " CONSTANTES "

        '1 kW = 1.34102209 hp
        Private Const KILOWATT_TO_HORSEPOWER As Decimal = 1.34102209D

        'TonRefrigeration = 3516.85 W
        Private Const KILOWATT_TO_TONREFRIGERATION As Decimal = 0.2843D

        '1 kW = 0.00341214163 MMBtu/h
        Private Const WATT_TO_MMBTUHOUR As Decimal = 0.00341214163D

#End Region

#Region " Constructeur "

        ''' <summary>
        ''' Symbol is the short label such as "kW" and Denotation the long name, both passed on to
        ''' the base unit.
        ''' </summary>
        Private Sub New(ByVal Symbol As String, ByVal Denotation As String)
            MyBase.New(Symbol, Denotation)
        End Sub

#End Region

#Region " PROPRIÉTÉS "

        ''' <summary>
        ''' A new list is built on each call, with kW first, so callers can change what they get
        ''' without touching the shared unit instances.
        ''' </summary>
        Public Overrides ReadOnly Property AllUnits() As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                Return New List(Of IUnit) From {
                    Unit.KiloWatt,
                    Unit.TonRefrigeration,
                    Unit.HorsePower,
                    Unit.MMBTUPerHours
                }
            End Get
        End Property

        ''' <summary>
        ''' The index picks which units are offered together; cases 3 and 4 put TR first, and case 4
        ''' adds MMBtu/h after kW.
        ''' </summary>
        Public Overrides ReadOnly Property Grouping(ByVal Index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                Dim mlstUnits As New List(Of IUnit)
                Select Case Index
                    Case 1
                        mlstUnits.Add(Unit.KiloWatt)
                        mlstUnits.Add(Unit.HorsePower)
                    Case 2
                        mlstUnits.Add(Unit.KiloWatt)
                        mlstUnits.Add(Unit.TonRefrigeration)
                    Case 3
                        mlstUnits.Add(Unit.TonRefrigeration)
                        mlstUnits.Add(Unit.KiloWatt)
                    Case 4
                        'Default
                        mlstUnits.Add(Unit.TonRefrigeration)
                        mlstUnits.Add(Unit.KiloWatt)
                        mlstUnits.Add(Unit.MMBTUPerHours)
                    ' Index 0, negatives and anything above 4 land here.
                    Case Else 'AllUnits
                        ' The empty list is replaced by the full four-unit list from AllUnits, in
                        ' that property's order.
                        mlstUnits = AllUnits
                End Select
                ' Each call returns a fresh list, so changing it has no effect on later calls.
                Return mlstUnits
            End Get
        End Property

#End Region

#Region " CLASSES ENFANTS "

        ''' <summary>
        ''' The ton of refrigeration is reached from kW by the single factor
        ''' KILOWATT_TO_TONREFRIGERATION.
        ''' </summary>
        Protected Class mTonRefrigeration
            Inherits Unit

            Public Sub New()
                MyBase.New("TR", "Ton of refrigeration")
            End Sub

            ''' <summary>
            ''' TR, hp and MMBtu/h report Imperial and only kW reports Metric.
            ''' </summary>
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            ''' <summary>
            ''' Multiplying converts kW to TR, so 10 kW gives 10 × 0.2843 = 2.843 TR.
            ''' </summary>
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * KILOWATT_TO_TONREFRIGERATION
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                ' ToBaseUnit divides by the same factor, so a round trip may differ in the last
                ' Decimal digits.
                Return Value / KILOWATT_TO_TONREFRIGERATION
            End Function
        End Class

        ''' <summary>
        ''' Horsepower uses KILOWATT_TO_HORSEPOWER, multiplying on the way out of kW and dividing on
        ''' the way back.
        ''' </summary>
        Protected Class mHorsePower
            Inherits Unit

            Public Sub New()
                MyBase.New("hp", "Horse power")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 10 kW gives 10 × 1.34102209 = 13.4102209 hp.
                Return Value * KILOWATT_TO_HORSEPOWER
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                ' 1 hp gives 1 / 1.34102209 ≈ 0.7457 kW; Decimal division rounds the last digits.
                Return Value / KILOWATT_TO_HORSEPOWER
            End Function
        End Class

        ''' <summary>
        ''' As the base unit, kW converts by identity in both directions, so no rounding happens
        ''' here.
        ''' </summary>
        Protected Class mKiloWatt
            Inherits Unit

            Public Sub New()
                MyBase.New("kW", "kilowatt")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' The value is returned unchanged, as kW is already the base.
                Return Value
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value
            End Function
        End Class

        ''' <summary>
        ''' MMBtu/h is the smallest factor here, so kW values grow large when converted back.
        ''' </summary>
        Protected Class mMMBtuPerhours
            Inherits Unit

            Public Sub New()
                MyBase.New("MMBtu/h", "MMBtuPerhours")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 1000 kW gives 1000 × 0.00341214163 = 3.41214163 MMBtu/h.
                Return Value * WATT_TO_MMBTUHOUR
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                ' 1 MMBtu/h gives 1 / 0.00341214163 ≈ 293.07 kW.
                Return Value / WATT_TO_MMBTUHOUR
            End Function

        End Class
#End Region

    End Class

#End Region
End Class

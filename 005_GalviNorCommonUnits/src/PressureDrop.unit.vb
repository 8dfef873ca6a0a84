' Represents a pressure difference as a Decimal value tied to one of ten pressure units, with
' kilopascals as the base unit. The nested Unit class holds one shared instance per unit. Each
' instance's FromBaseUnit multiplies a kPa value by a fixed factor to get its own unit, and its
' ToBaseUnit divides by that factor to go back. PressureDrop's constructors and shared Convert
' overloads build measures on these instances and hand them to AMeasure. Convert reads a result by
' indexing a measure with the target unit through AMeasure's default member. Within Unit, the
' shared unit fields must be initialized before BaseUnit, which copies KiloPascal.
Imports System.Resources
Public Class PressureDrop
    Inherits AMeasure

    '' <summary>
    '' Denotation de la classe
    '' </summary>
    '' <remarks></remarks>
    Public Const Denotation As String = "Pressure drop"
    ''' <summary>
    ''' Returns the shared BaseUnit field, which holds KiloPascal unless some caller reassigns that
    ''' public field.
    ''' </summary>
    Public Overrides ReadOnly Property GetBaseUnit As AMeasure.Unit
        Get
            Return Unit.BaseUnit
        End Get
    End Property

    ''' <summary>
    ''' A value given without a unit is taken in the current BaseUnit, so New PressureDrop(5) holds
    ''' 5 kPa by default.
    ''' </summary>
    Public Sub New(ByVal Value As Decimal)
        Me.New(Value, Unit.BaseUnit)
    End Sub

    ''' <summary>
    ''' Represente une unite de pression
    ''' </summary>
    ''' <param name="Value">Valeur de la quantitÚ.</param>  
    ''' <param name="Unit">Unite de la quantitÚ.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Value As Decimal, Unit As Unit)
        ' The cast only widens the reference to AMeasure.Unit, so a Nothing unit reaches AMeasure
        ' unchanged.
        MyBase.New(Value, DirectCast(Unit, AMeasure.Unit))
    End Sub

    ''' <summary>
    ''' Copies the value and current unit of another instance; the DirectCast throws
    ''' InvalidCastException if that instance's unit is not a PressureDrop.Unit.
    ''' </summary>
    Public Sub New(Copie As PressureDrop)
        Me.New(Copie.Value, DirectCast(Copie.mobjCurrentUnit, Unit))
    End Sub

    ''' <summary>
    ''' Zero in the base unit, reached through the one-argument constructor.
    ''' </summary>
    Public Sub New()
        Me.New(0)
    End Sub

    ''' <summary>
    ''' Both arguments are widened to AMeasure and passed to the base constructor that takes two
    ''' measures; this constructor adds no logic of its own.
    ''' </summary>
    Public Sub New(ByVal Base As Pressure, ByVal Proposed As PressureDrop)
        MyBase.new(CType(Base, AMeasure), CType(Proposed, AMeasure))
    End Sub

    ''' <summary>
    ''' Builds the result through the copy constructor, so the clone has the same value and unit but
    ''' is a separate object.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Return New PressureDrop(Me)
    End Function

    ''' <summary>
    ''' When either unit is Nothing, the method returns Decimal.MaxValue instead of throwing. Equal
    ''' units return the value untouched, with no round trip through kPa. Otherwise the value is
    ''' wrapped in From and read back in To.
    ''' </summary>
    Public Shared Function Convert(ByVal value As Decimal, ByVal From As Unit, ByVal [To] As Unit) As Decimal
        If From Is Nothing Or [To] Is Nothing Then Return Decimal.MaxValue
        If From.Equals([To]) Then Return value
        Return (New PressureDrop(value, From))([To])
    End Function

    ''' <summary>
    ''' Nothing units give Decimal.MaxValue widened to Double. Equal units return the input as is,
    ''' NaN included.
    ''' </summary>
    Public Shared Function Convert(ByVal value As Double, ByVal From As Unit, ByVal [To] As Unit) As Double
        If From Is Nothing Or [To] Is Nothing Then Return Decimal.MaxValue
        If From.Equals([To]) Then Return value
        Dim DecimalValue As Decimal
        ' NaN has no Decimal form, so it is carried as Decimal.MaxValue. Any other Double is
        ' converted implicitly, which throws OverflowException beyond the Decimal range, e.g.
        ' 1E30.
        If Double.IsNaN(value) Then DecimalValue = Decimal.MaxValue Else DecimalValue = value
        Dim SourceUnit = New PressureDrop(DecimalValue, From)
        ' Turns a value stored as Decimal.MaxValue, as a NaN input produces, back into Double.NaN
        ' instead of converting it.
        If SourceUnit.Value = Decimal.MaxValue Then Return Double.NaN
        ' The Decimal read in the target unit is widened to Double on return.
        Return SourceUnit([To])
    End Function

    ''' <summary>
    ''' Its constructor is private, so only the classes nested inside Unit can derive from it. The
    ''' shared fields below are the only instances this code creates.
    ''' </summary>
    Public MustInherit Class Unit
        Inherits AMeasure.Unit
        ''' <summary>
        ''' Index 0 of AllUnits is KiloPascal.
        ''' </summary>
        Public Const DEFAULT_UNITS_LIST_INDEX As Integer = 0
        ''' <summary>
        ''' Shared fields initialize in textual order. They are public and writable, so reassigning
        ''' one changes it for every caller.
        ''' </summary>
        Public Shared Pascals As Unit = New mPascals()
        Public Shared KiloPascal As Unit = New mKiloPascals()
        Public Shared MegaPascal As Unit = New mMegaPascals()
        Public Shared psi As Unit = New mpsi()
        Public Shared bar As Unit = New mbar()
        Public Shared inHg As Unit = New mInHg()
        Public Shared mmHg As Unit = New mMmHg()
        Public Shared inH2O As Unit = New mInH2O()
        Public Shared ftH2O As Unit = New mFtH2O()
        Public Shared mH2O As Unit = New mMH2O()

        ''' <summary>
        ''' Must stay below KiloPascal; if it were declared above it, BaseUnit would capture
        ''' Nothing.
        ''' </summary>
        Public Shared BaseUnit As Unit = KiloPascal
        Private Const ATMOSPHERE As Decimal = 101.325D
        ''' <summary>
        ''' Each factor is the count of target units in one kPa: FromBaseUnit multiplies by it and
        ''' ToBaseUnit divides by it.
        ''' </summary>
        Private Const KILOPASCAL_TO_MEGAPASCAL As Decimal = 0.001D
        Private Const KILOPASCALS_TO_PASCALS As Decimal = 1000D
        Private Const KILOPASCALS_TO_PSI As Decimal = 0.145038D
        Private Const KILOPASCALS_TO_ATMOSPHERES As Decimal = 0.009869D
        Private Const KILOPASCALS_TO_BAR As Decimal = 0.01D
        Private Const KILOPASCALS_TO_INHG As Decimal = 0.295299802D
        Private Const KILOPASCALS_TO_MMHG As Decimal = 7.5006157584566D
        Private Const KILOPASCALS_TO_INH2O As Decimal = 4.014742133D
        Private Const KILOPASCALS_TO_FTH2O As Decimal = 0.3345618444166666666666666667D
        Private Const KILOPASCALS_TO_MH2O As Decimal = 0.1019744289D

        ''' <summary>
        ''' Liste des unitÚs de cette classe
        ''' </summary>
        ''' <returns>System.Collections.Generic.IEnumerable(Of IUnit).</returns>
        ''' <remarks></remarks>
        Public Overrides ReadOnly Property AllUnits As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                ' A new List is built on every read, ordered differently from the field
                ' declarations, with KiloPascal first and mmHg last.
                Return New System.Collections.Generic.List(Of IUnit) From {KiloPascal, Pascals, MegaPascal, psi, bar, inHg, inH2O, mH2O, ftH2O, mmHg}
            End Get
        End Property

        ''' <summary>
        ''' Retourne un groupe d'unitÚs d'un index donnÚ
        ''' </summary>
        ''' <param name="Index">Index d'un groupe d'unitÚs</param>
        ''' <returns>System.Collections.Generic.IEnumerable(Of IUnit)</returns>
        ''' <remarks></remarks>
        Public Default Overrides ReadOnly Property Grouping(Index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                Dim enumerableUnit As New List(Of IUnit)
                ' Every index, negative ones included, falls to Case Else and receives the full
                ' AllUnits list.
                Select Case Index
                    Case Else : Return AllUnits
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Although private, it is reachable from the nested unit classes because they are declared
        ''' inside Unit. Symbol and Denotation pass unchanged to AMeasure.Unit.
        ''' </summary>
        Private Sub New(ByVal Symbol As String, Denotation As String)
            MyBase.New(Symbol, Denotation)
        End Sub

        ''' <summary>
        ''' FranÁais: Force par Ú¿ä de surface
        ''' english: kilo pascals 
        ''' </summary>
        ''' <remarks>Base de la classe. Toutes les conversions de base utilisent cette unitÚ.
        ''' (kg.m).(s^-2).(m^-2)
        '''</remarks>
        Protected Class mKiloPascals
            Inherits Unit
            Public Sub New()
                MyBase.New("kPa", "kilo Pascals")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            ''' <summary>
            ''' The base unit converts as the identity in both directions.
            ''' </summary>
            Public Overrides Function FromBaseUnit(value As Decimal) As Decimal
                Return value
            End Function

            Public Overrides Function ToBaseUnit(value As Decimal) As Decimal
                Return value
            End Function
        End Class

        ''' <summary>
        ''' FranÁais: Force par Ú¿ä de surface
        ''' english: pascals 
        ''' </summary>
        ''' <remarks>
        ''' (kg.m).(s^-2).(m^-2)
        '''</remarks>
        Protected Class mPascals
            Inherits Unit
            Public Sub New()
                MyBase.New("Pa", "Pascals")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            ''' <summary>
            ''' 1.5 kPa becomes 1.5 × 1000 = 1500 Pa; ToBaseUnit divides by 1000 to come back.
            ''' </summary>
            Public Overrides Function FromBaseUnit(value As Decimal) As Decimal
                Return value * KILOPASCALS_TO_PASCALS
            End Function

            Public Overrides Function ToBaseUnit(value As Decimal) As Decimal
                Return value / KILOPASCALS_TO_PASCALS
            End Function
        End Class

        ''' <summary>
        ''' Frances: Force par Ú¿ä de surface
        ''' english: mega pascals 
        ''' </summary>
        ''' <remarks>
        ''' (kg.m).(s^-2).(m^-2)
        '''</remarks>
        Protected Class mMegaPascals
            Inherits Unit
            Public Sub New()
                MyBase.New("MPa", "mega pascals")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            ''' <summary>
            ''' 2500 kPa × 0.001 gives 2.5 MPa; ToBaseUnit divides by 0.001, which multiplies by
            ''' 1000.
            ''' </summary>
            Public Overrides Function FromBaseUnit(value As Decimal) As Decimal
                Return value * KILOPASCAL_TO_MEGAPASCAL
            End Function

            Public Overrides Function ToBaseUnit(value As Decimal) As Decimal
                Return value / KILOPASCAL_TO_MEGAPASCAL
            End Function
        End Class

        ''' <summary>
        ''' Frances: Force par Ú¿ä de surface
        ''' english: Pounds per square inches
        ''' </summary>
        ''' <remarks></remarks>
        Protected Class mpsi
            Inherits Unit

            Public Sub New()
                MyBase.New("psi", "Pounds per square inches")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(value As Decimal) As Decimal
                Return value * KILOPASCALS_TO_PSI
            End Function

            ''' <summary>
            ''' 10 psi gives 10 / 0.145038 ≈ 68.9476 kPa, which mbar's FromBaseUnit turns into ≈
            ''' 0.689476 bar.
            ''' </summary>
            Public Overrides Function ToBaseUnit(value As Decimal) As Decimal
                Return value / KILOPASCALS_TO_PSI
            End Function
        End Class

        ''' <summary>
        ''' Representation d'une unitÚ de pression: bar
        ''' </summary>
        ''' <remarks></remarks>
        Protected Class mbar
            Inherits Unit

            ''' <summary>
            ''' Represent a unique instance of bar unit
            ''' </summary>
            ''' <remarks></remarks>
            Public Sub New()
                MyBase.New("bar", "Bar")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            ''' <summary>
            ''' 100 kPa × 0.01 gives 1 bar; ToBaseUnit maps 1 bar back to 100 kPa.
            ''' </summary>
            Public Overrides Function FromBaseUnit(value As Decimal) As Decimal
                Return value * KILOPASCALS_TO_BAR
            End Function

            Public Overrides Function ToBaseUnit(value As Decimal) As Decimal
                Return value / KILOPASCALS_TO_BAR
            End Function
        End Class

        ''' <summary>
        ''' Francais: 
        ''' English: Inch of mercury
        ''' </summary>
        ''' <remarks></remarks>
        Protected Class mInHg
            Inherits Unit

            Public Sub New()
                MyBase.New("inHg", "Inches of mercury")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(value As Decimal) As Decimal
                Return value * KILOPASCALS_TO_INHG
            End Function

            Public Overrides Function ToBaseUnit(value As Decimal) As Decimal
                Return value / KILOPASCALS_TO_INHG
            End Function
        End Class

        ''' <summary>
        ''' Francais: 
        ''' English: Millimetre of mercury
        ''' </summary>
        ''' <remarks></remarks>
        Protected Class mMmHg
            Inherits Unit

            Public Sub New()
                MyBase.New("mmHg", "Millimeters of mercury")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    ' Anything filtering on MeasurementSystem will list mmHg among the metric
                    ' units.
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(value As Decimal) As Decimal
                Return value * KILOPASCALS_TO_MMHG
            End Function

            Public Overrides Function ToBaseUnit(value As Decimal) As Decimal
                Return value / KILOPASCALS_TO_MMHG
            End Function
        End Class

        ''' <summary>
        ''' Francais:
        ''' English: Inches of water
        ''' </summary>
        ''' <remarks></remarks>
        Protected Class mInH2O
            Inherits Unit

            Public Sub New()
                ' The symbol uses the Unicode subscript two character, so comparing it with a
                ' plain "inH2O" string fails. The same holds for ftH₂O and mH₂O.
                MyBase.New("inH₂O", "Inches of water")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(value As Decimal) As Decimal
                Return value * KILOPASCALS_TO_INH2O
            End Function

            Public Overrides Function ToBaseUnit(value As Decimal) As Decimal
                Return value / KILOPASCALS_TO_INH2O
            End Function
        End Class

        ''' <summary>
        ''' Francais: 
        ''' English: Feet of water
        ''' </summary>
        ''' <remarks></remarks>
        Protected Class mFtH2O
            Inherits Unit

            Public Sub New()
                MyBase.New("ftH₂O", "Feet of water")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(value As Decimal) As Decimal
                Return value * KILOPASCALS_TO_FTH2O
            End Function

            Public Overrides Function ToBaseUnit(value As Decimal) As Decimal
                Return value / KILOPASCALS_TO_FTH2O
            End Function
        End Class

        ''' <summary>
        ''' Francais: 
        ''' English: Metres of water
        ''' </summary>
        ''' <remarks></remarks>
        Protected Class mMH2O
            Inherits Unit

            Public Sub New()
                MyBase.New("mH₂O", "Metres of water")
            End Sub

            ''' <summary>
            ''' mH₂O is reported as Metric, while inH₂O and ftH₂O report Imperial.
            ''' </summary>
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(value As Decimal) As Decimal
                Return value * KILOPASCALS_TO_MH2O
            End Function

            Public Overrides Function ToBaseUnit(value As Decimal) As Decimal
                Return value / KILOPASCALS_TO_MH2O
            End Function
        End Class
    End Class

End Class

' Defines three measures (pressure, molecular weight and percentage) as AMeasure subclasses. Each
' one nests an abstract Unit class that holds one shared instance per unit. Every unit supplies a
' ToBaseUnit and FromBaseUnit pair, so any two units of a measure relate through the base unit:
' kPa absolute, g/mol or percent. Each measure's shared Convert overloads return early for missing
' or equal units; otherwise they build a measure in the source unit and read it back through the
' default property with the target unit. Decimal.MaxValue serves as a no-value marker, which the
' Double overloads map to and from Double.NaN. Pressure also switches between absolute and gauge
' units, which are offset by one standard atmosphere in kPa.
Imports GalviNor.Common.Extensions

#Region " Pressure "

''' <summary>
''' Pressure measure whose base unit is absolute kPa; gauge and absolute readings share one class
''' and differ only by the unit instance attached to them.
''' </summary>
Public Class Pressure
    Inherits AMeasure

    Public Const Denotation As String = "Pressure"

    ''' <summary>
    ''' Returns the shared KiloPascal instance, so every Pressure reports the same base unit object
    ''' by reference.
    ''' </summary>
    Public Overrides ReadOnly Property GetBaseUnit() As AMeasure.Unit
        Get
            Return Pressure.Unit.BaseUnit
        End Get
    End Property

    ''' <summary>
    ''' A bare value is read as absolute kPa, not gauge: New Pressure(100D) means 100 kPa absolute.
    ''' </summary>
    Public Sub New( _
        ByVal value As Decimal)
        Me.new(value, Pressure.Unit.BaseUnit)
    End Sub

    Public Sub New( _
        ByVal Value As Decimal, _
        ByVal Unit As Pressure.Unit)
        MyBase.new(Value, Unit)
    End Sub

    ''' <summary>
    ''' Copies the value together with the current unit; CType raises InvalidCastException if the
    ''' stored unit is not a Pressure.Unit, and a Nothing argument fails on Copie.Value.
    ''' </summary>
    Public Sub New( _
        ByVal Copie As Pressure)
        Me.New(Copie.Value, CType(Copie.mobjCurrentUnit, Pressure.Unit))
    End Sub

    ''' <summary>
    ''' Zero in the base unit, i.e. 0 kPa absolute rather than 0 kPa(g).
    ''' </summary>
    Public Sub New()
        Me.new(0D)
    End Sub

    Public Sub New( _
        ByVal Base As Pressure, _
        ByVal Proposed As Pressure)
        MyBase.New(Base, Proposed)
    End Sub

    ''' <summary>
    ''' Goes through the copy constructor, so the clone keeps the source's current unit instead of
    ''' reverting to kPa.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Return New Pressure(Me)
    End Function

    ''' <summary>
    ''' Maps an absolute unit to its gauge counterpart by reference identity against the shared
    ''' instances, so only those exact objects match.
    ''' </summary>
    Public Shared Function MakeGaugeUnit( _
        ByVal Unit As Pressure.Unit) As Pressure.Unit

        If Unit Is Pressure.Unit.bar Then
            Return Pressure.Unit.barG
        ElseIf Unit Is Pressure.Unit.KiloPascal Then
            Return Pressure.Unit.KiloPascalG
        ElseIf Unit Is Pressure.Unit.Pascals Then
            Return Pressure.Unit.PascalG
        ElseIf Unit Is Pressure.Unit.psi Then
            Return Pressure.Unit.psiG
        ElseIf Unit Is Pressure.Unit.MegaPascal Then
            Return Pressure.Unit.MegaPascalG
        ElseIf Unit Is Pressure.Unit.inHg Then
            Return Pressure.Unit.inHgG
        Else
            Return Unit
        End If
    End Function

    ''' <summary>
    ''' Inverse of MakeGaugeUnit: a gauge unit maps to its absolute counterpart, and anything else,
    ''' including Nothing, is returned as given.
    ''' </summary>
    Public Shared Function MakeAtmosphericUnit( _
        ByVal Unit As Pressure.Unit) As Pressure.Unit

        If Unit Is Pressure.Unit.barG Then
            Return Pressure.Unit.bar
        ElseIf Unit Is Pressure.Unit.KiloPascalG Then
            Return Pressure.Unit.KiloPascal
        ElseIf Unit Is Pressure.Unit.PascalG Then
            Return Pressure.Unit.Pascals
        ElseIf Unit Is Pressure.Unit.psiG Then
            Return Pressure.Unit.psi
        ElseIf Unit Is Pressure.Unit.MegaPascalG Then
            Return Pressure.Unit.MegaPascal
        ElseIf Unit Is Pressure.Unit.inHgG Then
            Return Pressure.Unit.inHg
        Else
            Return Unit
        End If
    End Function

    ''' <summary>
    ''' Shadows hides any inherited Convert, so calls through Pressure bind to these overloads typed
    ''' on Pressure.Unit.
    ''' </summary>
    Public Shared Shadows Function Convert( _
        ByVal value As Decimal, _
        ByVal From As Pressure.Unit, _
        ByVal [To] As Pressure.Unit) As Decimal

        ' Or evaluates both tests, which is harmless here; a missing unit yields the
        ' Decimal.MaxValue marker instead of an exception.
        If From Is Nothing Or [To] Is Nothing Then
            Return Decimal.MaxValue
        ElseIf From.Equals([To]) Then
            Return value
        End If
        ' Builds a measure in the source unit, then reads it through the default property keyed by
        ' the target unit.
        Return (New Pressure(value, From))([To])
    End Function

    Public Shared Shadows Function Convert( _
        ByVal value As Double, _
        ByVal From As Pressure.Unit, _
        ByVal [To] As Pressure.Unit) As Double

        If From Is Nothing Or [To] Is Nothing Then
            ' Decimal.MaxValue is widened to Double here, so a missing unit gives about 7.9e28,
            ' not NaN.
            Return Decimal.MaxValue
        ElseIf From.Equals([To]) Then
            Return value
        End If
        Dim d As Decimal
        ' NaN has no Decimal form, so it is carried as the Decimal.MaxValue marker into the
        ' constructor.
        If Double.IsNaN(value) Then
            d = Decimal.MaxValue
        Else
            ' CType raises OverflowException for infinities and for magnitudes outside the Decimal
            ' range.
            d = CType(value, Decimal)
        End If
        Dim o As New Pressure(d, From)
        ' A value still equal to the marker after construction is reported as Double.NaN and is
        ' not converted.
        If o.Value = Decimal.MaxValue Then Return Double.NaN
        ' The Decimal result widens implicitly to Double on return.
        Return o([To])
    End Function

    ''' <summary>
    ''' The private constructor means only the nested classes below can create Pressure units, so
    ''' the shared fields are the complete set.
    ''' </summary>
    Public MustInherit Class Unit
        Inherits AMeasure.Unit

        ''' <summary>
        ''' Grouping(4) returns the eight Pa, kPa, psi and bar units in absolute and gauge form.
        ''' </summary>
        Public Const DEFAULT_UNITS_LIST_INDEX As Integer = 4

        ''' <summary>
        ''' Shared singletons created at type initialisation in textual order; MakeGaugeUnit and
        ''' MakeAtmosphericUnit compare against these exact references.
        ''' </summary>
        Public Shared Pascals As Unit = New mPascals
        Public Shared KiloPascal As Unit = New mKiloPascals
        Public Shared psi As Unit = New mpsi
        Public Shared Atmospheres As Unit = New mAtmospheres
        Public Shared bar As Unit = New mbar

        ''' <summary>
        ''' Gauge instances: each subtracts ATMOSPHERE in kPa before scaling, so 0 in any gauge unit
        ''' equals 101.325 kPa absolute.
        ''' </summary>
        Public Shared PascalG As Unit = New mPascalsG
        Public Shared KiloPascalG As Unit = New mKiloPascalsG
        Public Shared MegaPascal As Unit = New mMegaPascals
        Public Shared MegaPascalG As Unit = New mMegaPascalsG
        Public Shared psiG As Unit = New mpsiG
        Public Shared barG As Unit = New mBarG

        Public Shared inHg As Unit = New mInHg
        Public Shared mmHg As Unit = New mMmHg
        Public Shared inHgG As Unit = New mInHgG

        ''' <summary>
        ''' Must stay below KiloPascal: shared fields initialise in declaration order, and placed
        ''' above it BaseUnit would be Nothing.
        ''' </summary>
        Public Shared BaseUnit As Pressure.Unit = KiloPascal

        ''' <summary>
        ''' One standard atmosphere in kPa, the offset every gauge unit applies between gauge and
        ''' absolute.
        ''' </summary>
        Private Const ATMOSPHERE As Decimal = 101.325D
        Private Const KILOPASCAL_TO_MEGAPASCAL As Decimal = 0.001D

        ''' <summary>
        ''' Each factor multiplies a kPa value into the target unit, and ToBaseUnit divides by the
        ''' same factor to come back.
        ''' </summary>
        Private Const KILOPASCALS_TO_PASCALS As Decimal = 1000D
        Private Const KILOPASCALS_TO_PSI As Decimal = 0.145038D
        Private Const KILOPASCALS_TO_ATMOSPHERES As Decimal = 0.009869D
        Private Const KILOPASCALS_TO_BAR As Decimal = 0.01D

        ''' <summary>
        ''' Mercury-column factors: 1 inHg is 1 / 0.295299802 ≈ 3.3864 kPa, and 760 mmHg is 760 /
        ''' 7.5006157584566 ≈ 101.325 kPa.
        ''' </summary>
        Private Const KILOPASCALS_TO_INHG As Decimal = 0.295299802D
        Private Const KILOPASCALS_TO_MMHG As Decimal = 7.5006157584566D

        Public Overrides ReadOnly Property AllUnits() _
            As System.Collections.Generic.IEnumerable(Of IUnit)

            Get
                ' A fresh list on every call, so callers may modify it without affecting other
                ' callers; absolute and gauge forms sit next to each other.
                Return New List(Of IUnit)(New IUnit() {Pascals, PascalG, KiloPascal, KiloPascalG,
                    MegaPascal, MegaPascalG, psi, psiG, bar, barG, Atmospheres, inHg, inHgG, mmHg})
            End Get
        End Property

        Private Sub New(ByVal Symbol As String, ByVal Denotation As String)
            MyBase.New(Symbol, Denotation)
        End Sub

        ''' <summary>
        ''' Returns a preset subset of units chosen by Index, with a new list on each call.
        ''' </summary>
        Public Overrides ReadOnly Property Grouping(ByVal Index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                Dim o As New List(Of IUnit)
                Select Case Index
                    Case 1
                        o.Add(KiloPascalG)
                        o.Add(psiG)
                    Case 2
                        o.Add(psiG)
                        o.Add(psi)
                        o.Add(KiloPascalG)
                        o.Add(KiloPascal)
                        o.Add(bar)
                        o.Add(barG)
                    Case 3
                        o.Add(psi)
                        o.Add(KiloPascal)
                    Case 4
                        o.Add(Pascals)
                        o.Add(PascalG)
                        o.Add(KiloPascal)
                        o.Add(KiloPascalG)
                        o.Add(psi)
                        o.Add(psiG)
                        o.Add(bar)
                        o.Add(barG)
                    ' Index 0, negative indexes and any index above 4 fall through to the full
                    ' list of fourteen units.
                    Case Else
                        Return AllUnits
                End Select
                Return o

            End Get
        End Property

        ''' <summary>
        ''' Base unit, so both directions return the value unchanged.
        ''' </summary>
        Protected Class mKiloPascals
            Inherits Pressure.Unit

            Public Sub New()
                MyBase.New("kPa", "kilo Pascals")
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

        ''' <summary>
        ''' Kilopascal gauge: same scale as kPa, shifted by ATMOSPHERE.
        ''' </summary>
        Protected Class mKiloPascalsG
            Inherits Pressure.Unit

            Public Sub New()
                MyBase.New("kPa(g)", "Kilo pascal gauge")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 201.325 kPa absolute becomes 100 kPa(g); 0 kPa absolute becomes −101.325 kPa(g).
                Return Value - (ATMOSPHERE)
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value + ATMOSPHERE
            End Function

        End Class

        ''' <summary>
        ''' Megapascal: 1 kPa is 0.001 MPa.
        ''' </summary>
        Protected Class mMegaPascals
            Inherits Pressure.Unit

            Public Sub New()
                MyBase.New("MPa", "mega pascals")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * KILOPASCAL_TO_MEGAPASCAL
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                ' Dividing by 0.001 gives the thousandfold scale: 2.5 MPa becomes 2500 kPa.
                Return Value / KILOPASCAL_TO_MEGAPASCAL
            End Function

        End Class

        ''' <summary>
        ''' Megapascal gauge: the atmosphere offset is applied in kPa before scaling to MPa, not
        ''' after.
        ''' </summary>
        Protected Class mMegaPascalsG
            Inherits Pressure.Unit

            Public Sub New()
                MyBase.New("MPa(g)", "mega pascals gauge")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' The subtraction must come before the scaling: 1101.325 kPa gives (1101.325 −
                ' 101.325) × 0.001 = 1 MPa(g).
                Return (Value - ATMOSPHERE) * KILOPASCAL_TO_MEGAPASCAL
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                ' The reverse order is used on the way back: 1 MPa(g) gives 1000 + 101.325 =
                ' 1101.325 kPa.
                Return (Value / KILOPASCAL_TO_MEGAPASCAL) + ATMOSPHERE
            End Function
        End Class

        ''' <summary>
        ''' Pascal: 1 kPa is 1000 Pa.
        ''' </summary>
        Protected Class mPascals
            Inherits Pressure.Unit

            Public Sub New()
                MyBase.New("Pa", "Pascals")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' Decimal multiplication raises OverflowException for kPa values above about
                ' 7.9e25, because the product then exceeds Decimal.MaxValue.
                Return Value * KILOPASCALS_TO_PASCALS
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / KILOPASCALS_TO_PASCALS
            End Function

        End Class

        ''' <summary>
        ''' Pascal gauge: the offset is removed in kPa, then the result is scaled by 1000.
        ''' </summary>
        Protected Class mPascalsG
            Inherits Pressure.Unit

            Public Sub New()
                MyBase.New("Pa(g)", "Pascal gauge")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 101.825 kPa gives (101.825 − 101.325) × 1000 = 500 Pa(g).
                Return (Value - ATMOSPHERE) * KILOPASCALS_TO_PASCALS
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return (Value / KILOPASCALS_TO_PASCALS) + ATMOSPHERE
            End Function

        End Class

        ''' <summary>
        ''' Absolute pounds per square inch, with the symbol psia; it is reported as Imperial.
        ''' </summary>
        Protected Class mpsi
            Inherits Pressure.Unit

            Public Sub New()
                MyBase.New("psia", "Pounds per square inches")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * KILOPASCALS_TO_PSI
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                ' 1 psia is 1 / 0.145038 ≈ 6.8947 kPa.
                Return Value / KILOPASCALS_TO_PSI
            End Function

        End Class

        ''' <summary>
        ''' Pounds per square inch gauge: the offset is applied in kPa, then the result is scaled by
        ''' the psi factor.
        ''' </summary>
        Protected Class mpsiG
            Inherits Pressure.Unit

            Public Sub New()
                MyBase.New("psig", "Pounds per square inches gauge")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return (Value - ATMOSPHERE) * KILOPASCALS_TO_PSI
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                ' 14.5038 psig gives 14.5038 / 0.145038 + 101.325 = 201.325 kPa absolute.
                Return (Value / KILOPASCALS_TO_PSI) + ATMOSPHERE
            End Function

        End Class

        ''' <summary>
        ''' Standard atmospheres, using its own rounded factor rather than the ATMOSPHERE constant.
        ''' </summary>
        Protected Class mAtmospheres
            Inherits Pressure.Unit

            Public Sub New()
                MyBase.New("atm", "Atmosphere")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * KILOPASCALS_TO_ATMOSPHERES
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                ' 2 atm gives 2 / 0.009869 ≈ 202.65 kPa.
                Return Value / KILOPASCALS_TO_ATMOSPHERES
            End Function

        End Class

        ''' <summary>
        ''' Bar: 1 kPa is 0.01 bar.
        ''' </summary>
        Protected Class mbar
            Inherits Pressure.Unit

            Public Sub New()
                MyBase.New("bar", "Bar")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * KILOPASCALS_TO_BAR
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                ' 1 bar gives 1 / 0.01 = 100 kPa.
                Return Value / KILOPASCALS_TO_BAR
            End Function

        End Class

        ''' <summary>
        ''' Bar gauge, offset by ATMOSPHERE in kPa.
        ''' </summary>
        Protected Class mBarG
            Inherits Pressure.Unit

            Public Sub New()
                MyBase.New("bar(g)", "Bar gauge")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return (Value - ATMOSPHERE) * KILOPASCALS_TO_BAR
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                ' 1 bar(g) gives 100 + 101.325 = 201.325 kPa absolute.
                Return (Value / KILOPASCALS_TO_BAR) + ATMOSPHERE
            End Function

        End Class

        ''' <summary>
        ''' Absolute inches of mercury; it is reported as Imperial.
        ''' </summary>
        Protected Class mInHg
            Inherits Pressure.Unit

            Public Sub New()
                MyBase.New("inHg", "Inches of mercury")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return ((Value) * KILOPASCALS_TO_INHG)
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return ((Value) / KILOPASCALS_TO_INHG)
            End Function

        End Class

        ''' <summary>
        ''' Inches of mercury gauge; the offset is applied in kPa, as for the other gauge units.
        ''' </summary>
        Protected Class mInHgG
            Inherits Pressure.Unit

            Public Sub New()
                MyBase.New("inHg(g)", "Inches of mercury gauge")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return ((Value - ATMOSPHERE) * KILOPASCALS_TO_INHG)
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                ' 0 inHg(g) gives exactly 101.325 kPa absolute.
                Return ((Value / KILOPASCALS_TO_INHG) + ATMOSPHERE)
            End Function

        End Class

        ''' <summary>
        ''' Millimetres of mercury; it has no gauge counterpart, so MakeGaugeUnit leaves it
        ''' unchanged.
        ''' </summary>
        Protected Class mMmHg
            Inherits Pressure.Unit

            Public Sub New()
                MyBase.New("mmHg", "Millimeters of mercury")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return ((Value) * KILOPASCALS_TO_MMHG)
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return ((Value) / KILOPASCALS_TO_MMHG)
            End Function

        End Class

    End Class

End Class

#End Region

#Region " Molecular Weight "

''' <summary>
''' Molecular weight measure with g/mol as base unit and lb/lbmol as the only other unit.
''' </summary>
Public Class MolecularWeight
    Inherits AMeasure

    Public Const Denotation As String = "Molecular weight"

    Public Overrides ReadOnly Property GetBaseUnit() As AMeasure.Unit
        Get
            Return MolecularWeight.Unit.BaseUnit
        End Get
    End Property

    Public Sub New( _
    ByVal value As Decimal)
        ' A bare value is read as g/mol.
        Me.new(value, MolecularWeight.Unit.BaseUnit)
    End Sub

    Public Sub New( _
        ByVal Value As Decimal, _
        ByVal Unit As MolecularWeight.Unit)
        MyBase.New(Value, Unit)
    End Sub

    Public Sub New( _
        ByVal copie As MolecularWeight)
        ' Copies value and current unit; CType raises InvalidCastException if the stored unit is
        ' not a MolecularWeight.Unit.
        Me.New(copie.Value, CType(copie.mobjCurrentUnit, MolecularWeight.Unit))
    End Sub

    Public Sub New()
        Me.new(0D)
    End Sub

    Public Sub New( _
        ByVal Base As MolecularWeight, _
        ByVal Proposed As MolecularWeight)
        MyBase.New(Base, Proposed)
    End Sub

    Public Overrides Function Clone() As Object
        Return New MolecularWeight(Me)
    End Function

#Region " Shared Functions Convert "

    ''' <summary>
    ''' Shares Pressure.Convert's rules: a missing unit gives Decimal.MaxValue, and equal units
    ''' return the value untouched.
    ''' </summary>
    Public Shared Shadows Function Convert( _
        ByVal value As Decimal, _
        ByVal From As MolecularWeight.Unit, _
        ByVal [To] As MolecularWeight.Unit) As Decimal

        If From Is Nothing Or [To] Is Nothing Then
            Return Decimal.MaxValue
        ElseIf From.Equals([To]) Then
            Return value
        End If
        Return (New MolecularWeight(value, From))([To])
    End Function

    Public Shared Shadows Function Convert( _
        ByVal value As Double, _
        ByVal From As MolecularWeight.Unit, _
        ByVal [To] As MolecularWeight.Unit) As Double

        If From Is Nothing Or [To] Is Nothing Then
            Return Decimal.MaxValue
        ElseIf From.Equals([To]) Then
            Return value
        End If
        Dim d As Decimal
        ' NaN is carried as the Decimal.MaxValue marker and comes back as Double.NaN below.
        If Double.IsNaN(value) Then
            d = Decimal.MaxValue
        Else
            d = CType(value, Decimal)
        End If
        Dim o As New MolecularWeight(d, From)
        If o.Value = Decimal.MaxValue Then Return Double.NaN
        Return o([To])
    End Function

#End Region

    Public MustInherit Class Unit
        Inherits AMeasure.Unit

        Public Shared GramPerMol As Unit = New mGramPerMol
        Public Shared PoundPerPoundMol As Unit = New mPoundPerPoundMol
        ''' <summary>
        ''' Declared after GramPerMol so the shared field initialiser sees a created instance and
        ''' not Nothing.
        ''' </summary>
        Public Shared BaseUnit As MolecularWeight.Unit = GramPerMol

        ''' <summary>
        ''' Grouping treats this index and every lower one as a request for all units.
        ''' </summary>
        Public Const DEFAULT_UNITS_LIST_INDEX As Integer = 0

        ''' <summary>
        ''' A factor of 1 makes the two units numerically equal: 18.015 g/mol converts to 18.015
        ''' lb/lbmol.
        ''' </summary>
        Private Const GRAM_PER_MOL_TO_POUND_PER_POUND_MOL As Decimal = 1D

        Private Sub New(ByVal Symbol As String, ByVal Denotation As String)
            MyBase.New(Symbol, Denotation)
        End Sub

        Public Overrides ReadOnly Property AllUnits() As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                Return New List(Of IUnit)(New IUnit() {GramPerMol, PoundPerPoundMol})
            End Get
        End Property

        ''' <summary>
        ''' Index 0 or below returns both units, and Index 1 returns both in a new list.
        ''' </summary>
        Public Overrides ReadOnly Property Grouping(ByVal Index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                Select Case Index
                    Case Is <= DEFAULT_UNITS_LIST_INDEX
                        Return AllUnits
                    ' Any index of 2 or more gives an empty list, unlike Pressure, which falls
                    ' back to every unit.
                    Case Else
                        Dim o As New List(Of IUnit)
                        Select Case Index
                            Case 1
                                o.Add(GramPerMol)
                                o.Add(PoundPerPoundMol)
                        End Select
                        Return o
                End Select
            End Get
        End Property

        Protected Class mGramPerMol
            Inherits MolecularWeight.Unit

            Public Sub New()
                MyBase.New("g/mol", "Gram per mol")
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

        Protected Class mPoundPerPoundMol
            Inherits MolecularWeight.Unit

            Public Sub New()
                MyBase.New("lb/lbmol", "Pound per pound mol")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return (Value * GRAM_PER_MOL_TO_POUND_PER_POUND_MOL)
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return (Value / GRAM_PER_MOL_TO_POUND_PER_POUND_MOL)
            End Function

        End Class

    End Class

End Class

#End Region

#Region " Percentage "

''' <summary>
''' Percentage measure with percent as base unit and a plain ratio as the alternative; it has no
''' two-measure constructor.
''' </summary>
Public Class Percentage
    Inherits AMeasure

    Public Const Denotation As String = "Percentage"

    Public Overrides ReadOnly Property GetBaseUnit() As AMeasure.Unit
        Get
            Return Percentage.Unit.BaseUnit
        End Get
    End Property

    Public Sub New( _
        ByVal value As Decimal)
        ' A bare value is read as percent, so New Percentage(25D) means 25 %.
        Me.new(value, Percentage.Unit.BaseUnit)
    End Sub

    Public Sub New( _
        ByVal Value As Decimal, _
        ByVal Unit As Percentage.Unit)
        MyBase.New(Value, Unit)
    End Sub

    Public Sub New( _
        ByVal Copie As Percentage)
        ' Copies value and current unit; CType raises InvalidCastException if the stored unit is
        ' not a Percentage.Unit.
        Me.New(Copie.Value, CType(Copie.mobjCurrentUnit, Percentage.Unit))
    End Sub

    Public Sub New()
        Me.new(0D)
    End Sub

    Public Overrides Function Clone() As Object
        Return New Percentage(Me)
    End Function

#Region " Shared Functions Convert "

    ''' <summary>
    ''' Returns a percentage holding the Decimal.MaxValue marker, the same value the Double Convert
    ''' overload turns into Double.NaN.
    ''' </summary>
    Public Shared Shadows Function Null() As Percentage
        Dim o As New Percentage(Decimal.MaxValue)
        Return o
    End Function

    Public Shared Shadows Function Convert( _
        ByVal value As Decimal, _
        ByVal From As Percentage.Unit, _
        ByVal [To] As Percentage.Unit) As Decimal

        ' A missing unit returns the Decimal.MaxValue marker instead of raising an exception.
        If From Is Nothing Or [To] Is Nothing Then
            Return Decimal.MaxValue
        ElseIf From.Equals([To]) Then
            Return value
        End If
        Return (New Percentage(value, From))([To])
    End Function

    Public Shared Shadows Function Convert( _
        ByVal value As Double, _
        ByVal From As Percentage.Unit, _
        ByVal [To] As Percentage.Unit) As Double

        If From Is Nothing Or [To] Is Nothing Then
            Return Decimal.MaxValue
        ElseIf From.Equals([To]) Then
            Return value
        End If
        Dim d As Decimal
        ' NaN is passed through as the marker and reported back as Double.NaN by the check below.
        If Double.IsNaN(value) Then
            d = Decimal.MaxValue
        Else
            d = CType(value, Decimal)
        End If
        Dim o As New Percentage(d, From)
        If o.Value = Decimal.MaxValue Then Return Double.NaN
        Return o([To])
    End Function

#End Region

    ''' <summary>
    ''' Unit family for percentages; the private constructors mean only the nested classes below
    ''' create instances.
    ''' </summary>
    Public MustInherit Class Unit
        Inherits AMeasure.Unit

        Public Shared Percentage As Unit = New mPercentage
        Public Shared Ratio As Unit = New mRatio
        ''' <summary>
        ''' Placed after the Percentage field so it captures a created instance under
        ''' declaration-order initialisation.
        ''' </summary>
        Public Shared BaseUnit As Percentage.Unit = Percentage

        ''' <summary>
        ''' Number of percent in one whole: ratio = percent / 100.
        ''' </summary>
        Private Const PERCENTAGE_IN_RATIO As Decimal = 100D

        Public Overrides ReadOnly Property AllUnits() As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                Return New List(Of IUnit)(New IUnit() {Percentage, Ratio})
            End Get
        End Property

        ''' <summary>
        ''' Index is ignored; every grouping is both units.
        ''' </summary>
        Public Overrides ReadOnly Property Grouping(ByVal Index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                Return AllUnits
            End Get
        End Property

        Private Sub New(ByVal Symbol As String, ByVal Denotation As String)
            MyBase.New(Symbol, Denotation)
        End Sub

        Private Sub New(ByVal SymbolIndex As Integer, ByVal Denotation As String)
            MyBase.New(SymbolIndex, Denotation)
        End Sub

        ''' <summary>
        ''' Base unit, so both directions are the identity.
        ''' </summary>
        Protected Class mPercentage
            Inherits Percentage.Unit

            Public Sub New()
                MyBase.New("%", "Percentage")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.None
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value
            End Function

        End Class

        ''' <summary>
        ''' Dimensionless fraction where 1 equals 100 %.
        ''' </summary>
        Protected Class mRatio
            Inherits Percentage.Unit

            Public Sub New()
                MyBase.New("-", "Ratio")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.None
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 25 % becomes 25 / 100 = 0.25.
                Return Value / PERCENTAGE_IN_RATIO
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                ' 0.5 becomes 0.5 × 100 = 50 %.
                Return Value * PERCENTAGE_IN_RATIO
            End Function

        End Class

    End Class

End Class

#End Region

' Describes one unit of a measure: its symbol, its denotation, the conversion to and from the base
' unit that AMeasure relies on, and the list of sibling units it can be swapped for. The symbol is
' either stored directly or, when the constructor is given an index, looked up through
' Language.GetString for LanguageSelection.Current every time it is read. The denotation never
' changes, and AMeasure uses it for name lookups and XML.
Imports System.Xml.Serialization

<Serializable(), CLSCompliant(True)>
Public MustInherit Class AUnit
    Implements IUnit

#Region "Attributs d'instance"
    Private mstrDenotation As String
    Private mstrSymbol As String
    ''' <summary>
    ''' Zero means the symbol is the stored string; any other value selects a localized lookup.
    ''' </summary>
    Private _SymbolIndex As Integer = 0
    Protected mintDecimalPrecisionBonus As Integer = 0
#End Region

#Region "Propriétés Public"

    Public MustOverride ReadOnly Property MeasurementSystem() As enumMeasurementSystem Implements IUnit.MeasurementSystem

    Public MustOverride Function ToBaseUnit(ByVal Value As Decimal) As Decimal
    Public MustOverride Function FromBaseUnit(ByVal Value As Decimal) As Decimal

    Public MustOverride ReadOnly Property AllUnits() As IEnumerable(Of IUnit) Implements IUnit.AllUnits
    Public MustOverride ReadOnly Property Grouping(ByVal Index As Integer) As IEnumerable(Of IUnit)


    Public ReadOnly Property Denotation() As String Implements IUnit.Denotation
        Get
            Return mstrDenotation
        End Get
    End Property

    Public Overridable ReadOnly Property Symbol() As String Implements IUnit.Symbol
        Get
            ' Read on each access, so the symbol follows later changes of
            ' LanguageSelection.Current.
            If Not _SymbolIndex = 0 Then
                Return Language.GetString(_SymbolIndex, LanguageSelection.Current)
            End If
            Return mstrSymbol
        End Get
    End Property

    Public Overridable ReadOnly Property DecimalPrecisionBonus As Integer
        Get
            Return mintDecimalPrecisionBonus
        End Get
    End Property
#End Region

#Region "Constructors"
    Protected Sub New(ByVal Symbol As String, ByVal Denotation As String)
        mstrSymbol = Symbol
        mstrDenotation = Denotation
    End Sub

    Protected Sub New(ByVal SymbolIndex As Integer, ByVal Denotation As String)
        ' Units built from an index keep an empty stored symbol, and GetHashCode still reads that
        ' string.
        mstrSymbol = ""
        _SymbolIndex = SymbolIndex
        mstrDenotation = Denotation
    End Sub
#End Region

#Region "Méthodes Public"

    Public Overrides Function ToString() As String
        Return Me.Symbol
    End Function


    Public Overrides Function GetHashCode() As Integer
        ' Uses the stored symbol string, not the localized Symbol property.
        Return mstrSymbol.GetHashCode Xor mstrDenotation.GetHashCode
    End Function

    Public Function FindUnitSymbol(Symbol As String) As IUnit
        For Each unit As IUnit In Me.AllUnits
            ' The match is exact and case-sensitive against the possibly localized Symbol. It
            ' returns Nothing when no unit matches.
            If unit.Symbol.Equals(Symbol) Then
                Return unit
            End If
        Next
        Return Nothing
    End Function

#End Region

End Class

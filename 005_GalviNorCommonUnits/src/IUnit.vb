''' <summary>
''' Describes a unit: its symbol, denotation, measurement system and listed units.
''' </summary>
Public Interface IUnit


    ReadOnly Property Symbol As String
    ReadOnly Property Denotation As String
    ReadOnly Property MeasurementSystem As enumMeasurementSystem
    ReadOnly Property AllUnits As IEnumerable(Of IUnit)

End Interface

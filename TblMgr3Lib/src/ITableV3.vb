' Declares what a version 3 table provides: its age range, selection period and value layout,
' descriptive text fields, loading from a file at a byte offset, lookup of a value by age and
' duration, and conversion to a version 4 Table.
Imports XtbmlLib

Public Interface ITableV3

    Property TableName() As String
    Property TableNum() As Integer

    Property MinAge() As Short
    Property MaxAge() As Short
    Property TableType() As Byte
    Property SelectPeriod() As Short
    Property MaxSelectAge() As Short
    Property NumValues() As Short
    Property NumDecimals() As Short

    Property Contributor() As String
    Property SourceOfData() As String
    Property VolumeOfData() As String
    Property ObservationPeriod() As String
    Property UnitOfObservation() As String
    Property ConstructionMethod() As String
    Property PublishedReference() As String
    Property Comments() As String
    Property Country() As String
    Property Usage() As Byte

    Function getValue(ByVal age As Integer, ByVal dur As Integer) As Double
    Sub ReadFromFile(ByVal fileName As String, ByVal offset As Long)

    Function ConvertToV4() As Table

End Interface

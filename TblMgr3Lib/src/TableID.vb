' Holds a table's number, name, offset, country and usage; Initialize space-fills the fixed-width
' name and country to 50 and 31 characters.
Option Explicit On
Option Strict On
Public Class TableID
    Public TableNumber As Integer
    <VBFixedString(50)> Public TableName As String
    Public Offset As Integer
    <VBFixedString(31)> Public Country As String
    Public Usage As Byte
    Public Sub Initialize()
        TableName = New String(" "c, 50)
        Country = New String(" "c, 31)
    End Sub
End Class

Option Explicit On
Option Strict On
''' <summary>
''' Loads version-3 tables on demand from one data file and keeps every loaded table for the life of
''' the instance.
''' </summary>
Public Class TableDBClassV3
    Public index As TableIndexClassV3
    Private fileName As String
    Private tables As Collection

    '****************************************************************************************
    'Sets up the instance when it is at the application scope
    '****************************************************************************************
    Public Sub New()
        index = New TableIndexClassV3
        tables = New Collection
    End Sub

    '****************************************************************************************
    'Sets up a TableDBclass instance with the fileName and the index information
    '****************************************************************************************
    Public Sub readIndex(ByVal fName As String)
        ' getTable reads from this file name, so this must run before any table is loaded. Tables
        ' already loaded are not cleared here.
        fileName = fName
        index.readIndex(fileName)
    End Sub

    '****************************************************************************************
    'Retrieve a specific table and read it in if it hasn't already been read before.
    '****************************************************************************************
    Public Function getTable(ByVal tableNum As Long) As TableClassV3
        Dim foundTable As Boolean
        Dim pos As Integer
        Dim offset As Long
        Dim theTable, newTable As TableClassV3

        getTable = Nothing
        foundTable = False
        'Look in loaded tables before loading from disk
        For pos = 1 To tables.Count
            theTable = CType(tables.Item(pos), TableClassV3)
            If theTable.TableNum = tableNum Then
                getTable = theTable
                foundTable = True
                Exit For
            End If
        Next
        If Not foundTable Then
            'Table was not found in the already loaded tables so load it
            offset = index.getOffset(tableNum)
            ' A negative offset means the index has no entry for this number.
            If offset < 0 Then
                MsgBox("Table " & Str(tableNum) & " not found in index")
                getTable = Nothing
            Else
                'Found it load it and save it in the collection
                newTable = New TableClassV3
                newTable.ReadFromFile(fileName, offset)
                'Error on file, gets written as 32767, hence next line of code
                newTable.TableNum = CInt(tableNum)
                tables.Add(newTable)
                getTable = newTable
            End If
        End If
    End Function

    '****************************************************************************************
    'Retrieve a table and get a specific value from the table.
    '****************************************************************************************
    Public Function getTableValue(ByVal tableNum As Long, _
        ByVal age As Integer, _
        ByVal dur As Integer) As Double
        Dim value As Double
        Dim theTable As TableClassV3

        ' A missing table returns 0.0, which callers cannot tell apart from a stored zero rate.
        value = 0.0
        theTable = getTable(tableNum)
        If Not theTable Is Nothing Then
            value = theTable.getValue(age, dur)
        End If
        getTableValue = value
    End Function
End Class

''' <summary>
''' Holds the index of tables in a version 3 table database. readIndex loads it from an .ndx file,
''' getOffset and getName look entries up by table number, Sort orders them by number or name, and
''' Item gives positional access. numTables and the tables array are shared state: lookups scan only
''' the first numTables entries, while Sort uses the array's full length.
''' </summary>
Public Class TableIndexClassV3
    Public tables() As TableID
    Private numTables As Long

    Public Property tableCount() As Long
        Get
            Return numTables
        End Get
        Set(ByVal Value As Long)
            Dim i As Long
            If Value > numTables Then
                numTables = Value
                ReDim tables(numTables - 1)
                For i = 0 To numTables - 1
                    tables(i) = New TableID
                Next i
            Else
                numTables = Value
                ReDim Preserve tables(numTables - 1)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns True only when t1 sorts strictly before t2. compareType 0 compares TableNumber, and
    ''' 1 compares TableName with StrComp. Any other value makes every pair compare not-less.
    ''' </summary>
    Public Function TableIsLessThan(ByVal t1 As TableID, ByVal t2 As TableID, ByVal compareType As Integer) As Boolean

        TableIsLessThan = False

        ' table number sort
        If compareType = 0 Then
            If t1.TableNumber < t2.TableNumber Then
                TableIsLessThan = True
            End If
        End If


        ' table name sort
        If compareType = 1 Then
            If StrComp(t1.TableName, t2.TableName) < 0 Then
                TableIsLessThan = True

            End If
        End If

    End Function



    Public Sub Sort(ByVal compareType As Integer)
        'sorts itemID's using heap sort
        'requires TableIsLessThan
        Dim l, r, j, i As Long
        Dim ht As TableID

        Dim count As Long = tables.Length

        If count < 2 Then Exit Sub 'nothing to sort


        ' Heap sort using 1-based positions l and r, so every array access subtracts one. l counts
        ' down while a max-heap is built, then r shrinks as the largest remaining entry moves to
        ' tables(r - 1), giving ascending order. For 5 entries, l starts at 3 and sifts positions
        ' 2 and then 1.
        l = count \ 2 + 1
        r = count

DoSort:
        If l > 1 Then
            l = l - 1
            ht = tables(l - 1)
        Else
            ht = tables(r - 1)
            tables(r - 1) = tables(0)
            r = r - 1
            If r = 1 Then
                tables(0) = ht
                Exit Sub
            End If
        End If

        i = l
        j = 2 * l

DoWhile:
        If j <= r Then
            If j < r Then
                If TableIsLessThan(tables(j - 1), tables(j + 1 - 1), compareType) Then
                    j = j + 1
                End If
            End If
            If TableIsLessThan(ht, tables(j - 1), compareType) Then
                tables(i - 1) = tables(j - 1)
                i = j
                ' i now equals j, so this doubles j to the left child of the new position.
                j = j + i
                GoTo DoWhile
            Else
                ' Ends the sift, leaving i as the slot for ht.
                j = r + 1
                GoTo DoWhile
            End If
        End If

        tables(i - 1) = ht

        GoTo DoSort

    End Sub


    Public Sub readIndex(ByVal fileName As String)
        On Error GoTo indexError
        Dim fileNum As Integer

        fileName = fileName & ".ndx"
        fileNum = FreeFile()
        ' Binary mode would create a missing file, so a missing index goes to the error message.
        If Not System.IO.File.Exists(fileName) Then GoTo indexError
        FileOpen(fileNum, fileName, OpenMode.Binary)
        ' The file is a 58-byte header followed by 90-byte records, so a 238-byte file gives (238
        ' - 58) / 90 = 2 tables. Seek positions are 1-based.
        numTables = (LOF(fileNum) - 58) / 90
        Seek(fileNum, 59) ' 59 is the start of the index
        ReDim tables(numTables - 1)
        Dim i As Integer
        For i = 0 To numTables - 1
            tables(i) = New TableID
            tables(i).Initialize()
            FileGet(fileNum, tables(i).TableNumber)
            FileGet(fileNum, tables(i).TableName, , False)
            FileGet(fileNum, tables(i).Offset)
            FileGet(fileNum, tables(i).Country, , False)
            FileGet(fileNum, tables(i).Usage)
        Next i
        FileClose(fileNum)
        Exit Sub

        'if there is an error, clear index and inform user
indexError:
        ' On any failure the count is set to zero, so lookups find nothing.
        ReDim tables(0)
        numTables = 0
        FileClose(fileNum)
        MsgBox("Unable to read the database version 3 index file: " & fileName & vbNewLine & _
                "No tables are in the index.")

    End Sub

    Public Function getOffset(ByVal tableNum) As Long

        Dim i As Long
        ' Linear search over the first numTables entries. The first matching table number wins,
        ' and -1 means there was no match.
        getOffset = -1

        i = 0
        While i < numTables AndAlso tables(i).TableNumber <> tableNum
            i = i + 1
        End While
        If i < numTables Then
            getOffset = tables(i).Offset
        End If

    End Function

    Public Function getName(ByVal tableNum) As String

        Dim i As Long
        getName = -1

        i = 0
        While i < numTables AndAlso tables(i).TableNumber <> tableNum
            i = i + 1
        End While
        If i < numTables Then
            getName = tables(i).TableName
        End If

    End Function

    Default Public ReadOnly Property Item(ByVal i As Long) As TableID
        'access an itemID using indexing for array referencing
        Get
            Return tables(i)
        End Get
    End Property


End Class

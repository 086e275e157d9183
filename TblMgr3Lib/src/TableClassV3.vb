' Loads one table of numeric values from a record in a binary .dat file, keeps its descriptive
' fields and a flat array of values, looks values up by age and duration, and converts the table
' into an XtbmlLib Table. ReadFromFile has to run first, because it fills the age and period
' fields and sizes f_values, and both getValue and ConvertToV4 depend on them. ConvertToV4 reads
' every value it exports through getValue, so the index arithmetic in getValue decides which
' stored value goes into each converted cell. The small mapping functions turn the usage byte and
' country text into the text and codes set on the converted table.
Option Explicit On
Option Strict On
Imports XtbmlLib
Public Class TableClassV3
    Implements ITableV3
    Public f_tableName As String
    Public f_tableNum As Integer
    ''' <summary>
    ''' Flat value store: SelectPeriod+1 values for each age from MinAge to MaxSelectAge, then one
    ''' value per attained age above MaxSelectAge+SelectPeriod up to MaxAge. Example: MinAge 20,
    ''' MaxSelectAge 22, SelectPeriod 2, MaxAge 30 gives 3*3 + (30-24) = 15 values, where indices
    ''' 0-8 are ages 20-22 at durations 1-3 and indices 9-14 are ages 25-30.
    ''' </summary>
    Private f_values() As Double
    Public f_minAge As Short
    Public f_maxAge As Short
    Public f_tableType As Byte
    Public f_selectPeriod As Short
    Public f_maxSelectAge As Short
    Public f_numValues As Short
    Public f_numDecimals As Short
    Public f_contributor As String
    Public f_sourceOfData As String
    Public f_volumeOfData As String
    Public f_observationPeriod As String
    Public f_unitOfObservation As String
    Public f_constructionMethod As String
    Public f_publishedReference As String
    Public f_comments As String
    Public f_country As String
    Public f_usage As Byte

    Public Property TableName() As String Implements ITableV3.TableName
        Get
            Return f_tableName
        End Get
        Set(ByVal Value As String)
            f_tableName = Value
        End Set
    End Property
    Public Property TableNum() As Integer Implements ITableV3.TableNum
        Get
            Return f_tableNum
        End Get
        Set(ByVal Value As Integer)
            f_tableNum = Value
        End Set
    End Property
    Public Property MinAge() As Short Implements ITableV3.MinAge
        Get
            Return f_minAge
        End Get
        Set(ByVal Value As Short)
            f_minAge = Value
        End Set
    End Property
    Public Property MaxAge() As Short Implements ITableV3.MaxAge
        Get
            Return f_maxAge
        End Get
        Set(ByVal Value As Short)
            f_maxAge = Value
        End Set
    End Property
    Public Property TableType() As Byte Implements ITableV3.TableType
        Get
            Return f_tableType
        End Get
        Set(ByVal Value As Byte)
            f_tableType = Value
        End Set
    End Property
    Public Property SelectPeriod() As Short Implements ITableV3.SelectPeriod
        Get
            Return f_selectPeriod
        End Get
        Set(ByVal Value As Short)
            f_selectPeriod = Value
        End Set
    End Property
    Public Property MaxSelectAge() As Short Implements ITableV3.MaxSelectAge
        Get
            Return f_maxSelectAge
        End Get
        Set(ByVal Value As Short)
            f_maxSelectAge = Value
        End Set
    End Property
    ''' <summary>
    ''' The count is the length of f_values rather than a stored field, so it can be read only after
    ''' the array has been allocated; setting it reallocates f_values to that many elements and
    ''' discards any values already held.
    ''' </summary>
    Public Property NumValues() As Short Implements ITableV3.NumValues
        Get
            NumValues = CShort(f_values.Length)
            'could be an equation
        End Get
        Set(ByVal Value As Short)
            'the set is called when otlk reads in a table. In the future,
            'when the values are stored by age and duration, numValues would be calculated
            'can't do a redim preserve because we don't know how big it is at this point
            ReDim f_values(Value - 1)
        End Set
    End Property
    Public Property NumDecimals() As Short Implements ITableV3.NumDecimals
        Get
            Return f_numDecimals
        End Get
        Set(ByVal Value As Short)
            f_numDecimals = Value
        End Set
    End Property
    Public Property Contributor() As String Implements ITableV3.Contributor
        Get
            Return f_contributor
        End Get
        Set(ByVal Value As String)
            f_contributor = Value
        End Set
    End Property
    Public Property SourceOfData() As String Implements ITableV3.SourceOfData
        Get
            Return f_sourceOfData
        End Get
        Set(ByVal Value As String)
            f_sourceOfData = Value
        End Set
    End Property
    Public Property VolumeOfData() As String Implements ITableV3.VolumeOfData
        Get
            Return f_volumeOfData
        End Get
        Set(ByVal Value As String)
            f_volumeOfData = Value
        End Set
    End Property
    Public Property ObservationPeriod() As String Implements ITableV3.ObservationPeriod
        Get
            Return f_observationPeriod
        End Get
        Set(ByVal Value As String)
            f_observationPeriod = Value
        End Set
    End Property
    Public Property UnitOfObservation() As String Implements ITableV3.UnitOfObservation
        Get
            Return f_unitOfObservation
        End Get
        Set(ByVal Value As String)
            f_unitOfObservation = Value
        End Set
    End Property
    Public Property ConstructionMethod() As String Implements ITableV3.ConstructionMethod
        Get
            Return f_constructionMethod
        End Get
        Set(ByVal Value As String)
            f_constructionMethod = Value
        End Set
    End Property
    Public Property PublishedReference() As String Implements ITableV3.PublishedReference
        Get
            Return f_publishedReference
        End Get
        Set(ByVal Value As String)
            f_publishedReference = Value
        End Set
    End Property
    Public Property Comments() As String Implements ITableV3.Comments
        Get
            Return f_comments
        End Get
        Set(ByVal Value As String)
            f_comments = Value
        End Set
    End Property
    Public Property Country() As String Implements ITableV3.Country
        Get
            Return f_country
        End Get
        Set(ByVal Value As String)
            f_country = Value
        End Set
    End Property
    Public Property Usage() As Byte Implements ITableV3.Usage
        Get
            Return f_usage
        End Get
        Set(ByVal Value As Byte)
            f_usage = Value
        End Set
    End Property

    ''' <summary>
    ''' Converts an age and duration into an index into f_values and returns that value; the
    ''' examples below use the 15-value layout described at f_values.
    ''' </summary>
    Public Function getValue(ByVal age As Integer, ByVal dur As Integer) As Double Implements ITableV3.getValue
        Dim valueNum As Long
        Dim actAge As Integer

        ' A duration of zero or less is treated as the first duration.
        If dur <= 1 Then
            dur = 1
        End If
        ' Attained age; for example, age 21 at duration 2 gives 22.
        actAge = age + dur - 1
        ' With no select period the array is indexed by attained age alone, so age 25 with MinAge
        ' 20 reads index 5.
        If Me.SelectPeriod = 0 Then
            valueNum = actAge - Me.MinAge
        Else
            ' Attained ages up to MaxSelectAge+SelectPeriod (24 in the example) use the select
            ' rows, each SelectPeriod+1 wide. Age 21, duration 2 gives 1*3+1 = 4. Age 23, duration
            ' 1 is past the last select age and reads row 22 at the same attained age: 2*3+1 = 7.
            ' Age 20, duration 4 overruns the period and gives (23-2-20+1)*3-1 = 5, the last
            ' column of row 21, also attained age 23. Higher attained ages count back from the
            ' end: age 30 gives 15-1-0 = 14.
            If actAge <= MaxSelectAge + SelectPeriod Then
                'We're in the Select section
                If age > MaxSelectAge Then
                    'We're in the Select section, past the last Select age
                    valueNum = (MaxSelectAge - MinAge) * (SelectPeriod + 1) + (actAge - MaxSelectAge)
                ElseIf dur - 1 <= SelectPeriod Then
                    'We're in the Select section within select ages
                    valueNum = (age - MinAge) * (SelectPeriod + 1) + (dur - 1)
                Else
                    'We're past the select period - use ultimate rates associated with
                    'last select period age
                    valueNum = (actAge - SelectPeriod - MinAge + 1) * (SelectPeriod + 1) - 1
                End If
            Else
                'We're in the Ultimate section - offset to last set of values in table
                valueNum = NumValues - 1 - (MaxAge - actAge)
            End If
        End If
        ' An index outside the array is clamped, so ages below the table return the first value
        ' and ages beyond it return the last value, and no error is raised.
        If valueNum < 0 Then valueNum = 0
        If valueNum >= NumValues Then valueNum = NumValues - 1
        Return f_values(CInt(valueNum))
    End Function

    '**************************************************************************************************************
    'Read a specific table from the file at the offset rec in the dat file and create a table object.
    'Then read the values
    '**************************************************************************************************************
    Public Sub ReadFromFile(ByVal fileName As String, ByVal offset As Long) Implements ITableV3.ReadFromFile
        ' A record is a sequence of fields, each a Short field number, a Short byte length and
        ' then the data; field number 9999 ends the record. Fields are applied in the order they
        ' appear, and a later field can depend on values set by earlier ones.
        Dim usedFile As String
        Dim inFile As Integer
        Dim temp As Byte
        Dim indx As Integer
        Dim fieldNum As Short
        Dim fieldLen As Short
        usedFile = fileName & ".dat"
        inFile = FreeFile()
        FileOpen(inFile, usedFile, OpenMode.Binary)
        ' VB file positions start at 1, so the byte offset, which counts from 0, is shifted by
        ' one.
        Seek(inFile, offset + 1)

        FileGet(inFile, fieldNum)
        Do Until fieldNum = 9999
            ' The length is read for every field, but numeric fields are read by their declared
            ' type and do not use it.
            FileGet(inFile, fieldLen)
            If fieldNum = 1 Then
                TableName = ""
                ' Text fields are built one byte at a time with Chr, so a length of zero leaves
                ' the property empty.
                For indx = 1 To fieldLen
                    FileGet(inFile, temp)
                    TableName = TableName & Chr(temp)
                Next
            ElseIf fieldNum = 2 Then
                ' When a property is passed ByRef, VB copies the value that was read back through
                ' the property's setter.
                FileGet(inFile, TableNum)
            ElseIf fieldNum = 3 Then
                ' Only the first byte is kept as the type letter; the remaining bytes of the field
                ' are read and discarded so that the next field number is read from the right
                ' position.
                FileGet(inFile, TableType)
                For indx = 2 To fieldLen
                    FileGet(inFile, temp)
                Next
            ElseIf fieldNum = 4 Then
                Contributor = ""
                For indx = 1 To fieldLen
                    FileGet(inFile, temp)
                    Contributor = Contributor & Chr(temp)
                Next
            ElseIf fieldNum = 5 Then
                SourceOfData = ""
                For indx = 1 To fieldLen
                    FileGet(inFile, temp)
                    SourceOfData = SourceOfData & Chr(temp)
                Next
            ElseIf fieldNum = 6 Then
                VolumeOfData = ""
                For indx = 1 To fieldLen
                    FileGet(inFile, temp)
                    VolumeOfData = VolumeOfData & Chr(temp)
                Next
            ElseIf fieldNum = 7 Then
                ObservationPeriod = ""
                For indx = 1 To fieldLen
                    FileGet(inFile, temp)
                    ObservationPeriod = ObservationPeriod & Chr(temp)
                Next
            ElseIf fieldNum = 8 Then
                UnitOfObservation = ""
                For indx = 1 To fieldLen
                    FileGet(inFile, temp)
                    UnitOfObservation = UnitOfObservation & Chr(temp)
                Next
            ElseIf fieldNum = 9 Then
                ConstructionMethod = ""
                For indx = 1 To fieldLen
                    FileGet(inFile, temp)
                    ConstructionMethod = ConstructionMethod & Chr(temp)
                Next
            ElseIf fieldNum = 10 Then
                PublishedReference = ""
                For indx = 1 To fieldLen
                    FileGet(inFile, temp)
                    PublishedReference = PublishedReference & Chr(temp)
                Next
            ElseIf fieldNum = 11 Then
                Comments = ""
                For indx = 1 To fieldLen
                    FileGet(inFile, temp)
                    Comments = Comments & Chr(temp)
                Next
            ElseIf fieldNum = 12 Then
                FileGet(inFile, MinAge)
            ElseIf fieldNum = 13 Then
                FileGet(inFile, MaxAge)
            ElseIf fieldNum = 14 Then
                FileGet(inFile, SelectPeriod)
            ElseIf fieldNum = 15 Then
                FileGet(inFile, MaxSelectAge)
            ElseIf fieldNum = 16 Then
                FileGet(inFile, NumDecimals)
            ElseIf fieldNum = 17 Then
                'Redim the global array to numValues. NumValues can be set to a value between 0 and 10000
                NumValues = CShort((SelectPeriod + 1) * (MaxSelectAge - MinAge + 1) + (MaxAge - (MaxSelectAge + SelectPeriod)))
                ' The size computed above uses MinAge, MaxAge, SelectPeriod and MaxSelectAge, so
                ' fields 12 to 15 must come before field 17 in the record; if they do not, those
                ' values are still zero and the count is wrong.
                ReDim f_values(NumValues - 1)
                ' Values are read as consecutive 8-byte Doubles, and the stored field length is
                ' not used.
                For indx = 0 To NumValues - 1
                    FileGet(inFile, f_values(indx))
                Next
            ElseIf fieldNum = 19 Then
                Country = ""
                For indx = 1 To fieldLen
                    FileGet(inFile, temp)
                    Country = Country & Chr(temp)
                Next
            ElseIf fieldNum = 20 Then
                FileGet(inFile, f_usage)
            Else
                ' Any other field number, including 18, is skipped byte by byte using its length.
                For indx = 1 To fieldLen
                    FileGet(inFile, temp)
                Next
            End If
            ' The next field number is read at the end of each pass so that the loop test checks
            ' it.
            FileGet(inFile, fieldNum)
        Loop
        FileClose(inFile)
    End Sub

    ''' <summary>
    ''' Builds the XtbmlLib table from the loaded fields. A type 'S' table gets two subtables: a
    ''' select grid of age by duration 1 to SelectPeriod, followed by an ultimate column by age.
    ''' Every other type gets a single subtable by age. Each cell is filled through getValue.
    ''' </summary>
    Public Function ConvertToV4() As XtbmlLib.Table Implements ITableV3.ConvertToV4
        Dim countryDictionary As CountryDictionary
        Dim table As Table
        Dim subTable As SubTable
        Dim desc As String
        Dim indx As Integer
        Dim rowAxis, colAxis As TableAxis
        Dim k As Integer

        table = New Table
        countryDictionary = New CountryDictionary
        table.TableName = TableName
        table.TableNumber = TableNum
        table.Comments = adjString(Comments)
        ' The usage byte is first turned into content type text, and that text is then turned into
        ' its code, so usages 2 and 3 both end up with code 1.
        table.ContentType = CStr(ACORD_ContentType(Usage))
        table.ContentTypeCode = CInt(ACORD_ContentTypeCode(table.ContentType))
        table.ProviderDomain = ""
        table.ProviderName = Contributor
        table.PublishedReference = PublishedReference
        ' Country is always included as stored, while each of the other text fields is added on
        ' its own line only when it is non-empty, after passing through adjString.
        desc = "Translated from TM version 3.  TM-Country = " & Country
        If Len(SourceOfData) > 0 Then desc = desc & ControlChars.CrLf & "Source of Data: " & adjString(SourceOfData)
        If Len(VolumeOfData) > 0 Then desc = desc & ControlChars.CrLf & "Volume of Data: " & adjString(VolumeOfData)
        If Len(UnitOfObservation) > 0 Then desc = desc & ControlChars.CrLf & "Unit of observation: " & adjString(UnitOfObservation)
        If Len(ConstructionMethod) > 0 Then desc = desc & ControlChars.CrLf & "Construction method: " & adjString(ConstructionMethod)
        table.TableDescription = desc
        ' A type letter other than S, A or D leaves Structure unset.
        Select Case Chr(TableType)
            Case "S"c : table.Structure = "Select"
            Case "A"c : table.Structure = "Aggregate"
            Case "D"c : table.Structure = "Duration"
        End Select
        table.Usage = CStr(ContentTypeKeyword(Usage))
        table.Nation = CStr(ACORD_Nation(Country))
        subTable = New SubTable
        If Chr(TableType) = "S" Then
            'generate a select table first
            subTable.DataType = "Floating Point"
            subTable.DataTypeCode = 2
            subTable.Description = TableName & " - Select"
            subTable.Nation = CStr(ACORD_Nation(Country))
            ' The nation code comes from the dictionary lookup of the translated nation name.
            subTable.NationCode = countryDictionary.getKeyOfString(subTable.Nation)
            subTable.ScalingFactor = 0
            rowAxis = New TableAxis
            rowAxis.MinValue = MinAge
            rowAxis.MaxValue = MaxSelectAge
            rowAxis.Increment = 1
            rowAxis.Name = "Age"
            rowAxis.ScaleType = "Age"
            rowAxis.ScaleTypeCode = 3
            subTable.Axes.Add(rowAxis)
            colAxis = New TableAxis
            colAxis.MinValue = 1 'can't have zero duration
            colAxis.MaxValue = SelectPeriod
            colAxis.Increment = 1
            colAxis.Name = "Duration"
            colAxis.ScaleType = "Ordinal Date"
            colAxis.ScaleTypeCode = 2
            subTable.Axes.Add(colAxis)
            subTable.InitializeValues()
            ' Each select cell is getValue(age, duration); in the example layout, age 21 at
            ' duration 2 reads index 4.
            For indx = rowAxis.MinValue To rowAxis.MaxValue Step rowAxis.Increment
                For k = colAxis.MinValue To colAxis.MaxValue Step colAxis.Increment
                    subTable.SetValueSelect(indx, k, getValue(indx, k))
                Next
            Next
            table.SubTables.Add(subTable)
            ' A fresh SubTable is created so that filling the ultimate part does not change the
            ' select subtable that was just added.
            subTable = New SubTable
        End If
        subTable.DataType = "Floating Point"
        subTable.DataTypeCode = 2
        subTable.Description = TableName
        If Chr(TableType) = "S" Then subTable.Description = TableName & " - Ultimate"
        subTable.Nation = CStr(ACORD_Nation(Country))
        subTable.NationCode = countryDictionary.getKeyOfString(subTable.Nation)
        subTable.ScalingFactor = 0
        rowAxis = New TableAxis
        rowAxis.MinValue = MinAge
        ' Ultimate ages start after the select period of the youngest age, for example 20 + 2 =
        ' 22.
        If Chr(TableType) = "S" Then rowAxis.MinValue += SelectPeriod
        rowAxis.MaxValue = MaxAge
        rowAxis.Increment = 1
        rowAxis.Name = "Age"
        rowAxis.ScaleType = "Age"
        rowAxis.ScaleTypeCode = 3
        subTable.Axes.Add(rowAxis)
        subTable.InitializeValues()
        For indx = rowAxis.MinValue To rowAxis.MaxValue Step rowAxis.Increment
            If Chr(TableType) = "S" Then
                ' The ultimate value at age x is read as duration SelectPeriod+1 of age
                ' x-SelectPeriod. In the example, age 22 calls getValue(20, 3) and reads index 2,
                ' the last column of the age-20 row, while age 30 calls getValue(28, 3) and reads
                ' index 14 in the ultimate block.
                subTable.SetValue(indx, getValue(indx - SelectPeriod, SelectPeriod + 1))
            Else
                ' Other table types read duration 1, which makes the attained age equal to the age
                ' passed in.
                subTable.SetValue(indx, getValue(indx, 1))
            End If
        Next
        table.SubTables.Add(subTable)
        Return table
    End Function
    ''' <summary>
    ''' Inserts a carriage return before each line feed so that line breaks become CR LF. For
    ''' example, 'a' LF 'b' becomes 'a' CR LF 'b'; the search then resumes two characters further
    ''' on, past the pair it just created, so each line feed is handled once.
    ''' </summary>
    Public Function adjString(ByVal inString As String) As String
        Dim found As Integer
        'keep \n from word wrap
        found = InStr(1, inString, ControlChars.Lf)
        Do While found > 0
            inString = Mid(inString, 1, found - 1) & ControlChars.Cr & Mid(inString, found)
            found = InStr(found + 2, inString, ControlChars.Lf)
        Loop
        Return inString
    End Function
    ''' <summary>
    ''' Maps the usage byte to content type text; usages 2 and 3 share one type, and any value
    ''' outside 1 to 6 gives Miscellaneous.
    ''' </summary>
    Public Function ACORD_ContentType(ByVal usage As Byte) As Object
        Select Case usage
            Case 1
                Return "Mortality Insured"
            Case 2
                Return "Mortality Healthy"
            Case 3
                Return "Mortality Healthy"
            Case 4
                Return "Conversion Factors"
            Case 5
                Return "Projection Scale"
            Case 6
                Return "Lapse Rates"
            Case Else
                Return "Miscellaneous"
        End Select
    End Function
    ''' <summary>
    ''' Maps content type text to its numeric code; text that matches no case gives 0.
    ''' </summary>
    Public Function ACORD_ContentTypeCode(ByVal contentType As String) As Object
        Select Case contentType
            Case "Mortality Healthy" 'actually, they might be insured, but this was the case before insured was possible as a type.
                Return 1
            Case "Mortality Insured"
                Return 4
            Case "Lapse Rates"
                Return 16
            Case "Conversion Factors"
                Return 20
            Case "Projection Scale"
                Return 22
            Case Else
                Return 0
        End Select
    End Function
    ''' <summary>
    ''' Gives the keyword for each usage byte, and this keeps the three mortality usages distinct
    ''' even where they share a content type.
    ''' </summary>
    Public Function ContentTypeKeyword(ByVal usage As Byte) As Object
        Select Case usage
            Case 1
                Return "Insured mortality"
            Case 2
                Return "Annuitant mortality"
            Case 3
                Return "Population mortality"
            Case 4
                Return "Selection factors"
            Case 5
                Return "Projection scale"
            Case 6
                Return "Lapse rates"
            Case Else
                Return "Miscellaneous"
        End Select
    End Function
    ''' <summary>
    ''' Only US and UK are expanded to full names; any other value is returned unchanged.
    ''' </summary>
    Public Function ACORD_Nation(ByVal v3nation As String) As Object
        Select Case v3nation
            Case "US"
                Return "United States of America"
            Case "UK"
                Return "United Kingdom"
            Case Else
                Return v3nation
        End Select
    End Function
    ''' <summary>
    ''' Maps a full nation name to its numeric code; a name that is not listed gives 0.
    ''' </summary>
    Public Function ACORD_NationCode(ByVal nation As String) As Object
        Select Case nation
            'Return only those supported by ACORD and CXF
            Case "United States of America"
                Return 1
            Case "Canada"
                Return 2
            Case "Egypt"
                Return 20
            Case "South Africa"
                Return 27
            Case "Greece"
                Return 30
            Case "Netherlands"
                Return 31
            Case "Belgium"
                Return 32
            Case "France"
                Return 33
            Case "Spain"
                Return 34
            Case "Italy"
                Return 39
            Case "Switzerland"
                Return 41
            Case "Austria"
                Return 43
            Case "United Kingdom"
                Return 44
            Case "Denmark"
                Return 45
            Case "Sweden"
                Return 46
            Case "Germany"
                Return 47
            Case "Mexico"
                Return 52
            Case "Argentina"
                Return 54
            Case "Brazil"
                Return 55
            Case "Chile"
                Return 56
            Case "Malaysia"
                Return 60
            Case "Australia"
                Return 61
            Case "New Zealand"
                Return 64
            Case "Singapore"
                Return 65
            Case "Thailand"
                Return 66
            Case "Japan"
                Return 81
            Case "Korea"
                Return 82
            Case "China"
                Return 86
            Case "India"
                Return 91
            Case Else
                Return 0
        End Select
    End Function

End Class

Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports XtbmlLib
Imports Xunit

''' <summary>
''' Each test gets its own BASE.ndx and BASE.dat in a new temp folder: #3 Alpha, a select table (US,
''' insured), #1 Gamma, an aggregate table (UK, population), and #2 Beta (UK, insured), an index entry
''' pointing at Gamma's data. Every table holds the values 0, 1, 2, ... so a rate names its slot.
''' </summary>
Public Class TblMgr3LibTests
    Implements IDisposable
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly base As String = Path.Combine(dir, "BASE")
    Private ReadOnly gammaOffset As Integer

    Public Sub New()
        Directory.CreateDirectory(dir)
        Using w As New BinaryWriter(File.Create(base & ".dat"))
            ' Ages 20 to 22 select for 2 years, ultimate to age 26: 3 * 3 + 2 = 11 values.
            WriteTable(w, 3, "Alpha", "S"c, {20, 26, 2, 22}, 11, "US", 1, "a" & vbLf & "b" & vbLf & "c", "src", "cm")
            gammaOffset = CInt(w.BaseStream.Position)
            WriteTable(w, 1, "Gamma", "A"c, {30, 33, 0, 30}, 4, "UK", 3, "", "", "")
        End Using
        Using w As New BinaryWriter(File.Create(base & ".ndx"))
            ' The 58 zero bytes written here come before the first index entry, so entries begin
            ' at byte 58 of BASE.ndx.
            w.Write(New Byte(57) {})
            ' Entries go in the order 3, 1, 2, so the Sort assertions below have something to
            ' reorder. Beta reuses Gamma's offset but carries usage 1, while Gamma's own data
            ' holds usage 3.
            For Each e In {Tuple.Create(3, "Alpha", 0, "US", 1), Tuple.Create(1, "Gamma", gammaOffset, "UK", 3),
                           Tuple.Create(2, "Beta", gammaOffset, "UK", 1)}
                ' Each entry takes 90 bytes: a 4-byte number, a 50-byte space-padded name, a
                ' 4-byte offset, a 31-byte padded country and 1 usage byte. This layout holds only
                ' while names stay within 50 characters and countries within 31.
                w.Write(e.Item1) : w.Write(Encoding.ASCII.GetBytes(e.Item2.PadRight(50))) : w.Write(e.Item3)
                w.Write(Encoding.ASCII.GetBytes(e.Item4.PadRight(31))) : w.Write(CByte(e.Item5))
            Next
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(dir, True)
    End Sub

    ''' <summary>
    ''' Each field is written as an Int16 code, an Int16 byte length and the bytes themselves. The
    ''' 9999 code after the last field ends the record.
    ''' </summary>
    Private Shared Sub WriteTable(w As BinaryWriter, num As Integer, name As String, type As Char, ages As Short(),
                                  n As Integer, country As String, usage As Byte, comments As String, source As String, method As String)
        Dim fld = Sub(f As Short, data As Byte())
                      w.Write(f) : w.Write(CShort(data.Length)) : w.Write(data)
                  End Sub
        fld(1, Encoding.ASCII.GetBytes(name))
        fld(2, BitConverter.GetBytes(num))
        ' The table type takes one ASCII byte: "S" for Alpha and "A" for Gamma.
        fld(3, {CByte(AscW(type))})
        fld(5, Encoding.ASCII.GetBytes(source))
        fld(9, Encoding.ASCII.GetBytes(method))
        fld(11, Encoding.ASCII.GetBytes(comments))
        ' Fields 12 to 15: MinAge, MaxAge, SelectPeriod, MaxSelectAge.
        For i = 0 To 3
            fld(CShort(12 + i), BitConverter.GetBytes(ages(i)))
        Next
        ' Values 0 to n-1 are written as 8-byte doubles, so Alpha's 11 values take 88 bytes and
        ' slot i holds i.
        fld(17, Enumerable.Range(0, n).SelectMany(Function(i) BitConverter.GetBytes(CDbl(i))).ToArray())
        fld(19, Encoding.ASCII.GetBytes(country))
        fld(20, {usage})
        w.Write(9999S)
    End Sub

    ''' <summary>
    ''' A fresh database is read on each call, so nothing cached in one call carries into the next.
    ''' </summary>
    Private Function OpenDb() As TableDBClassV3
        Dim db As New TableDBClassV3
        db.readIndex(base)
        Return db
    End Function

    <Fact>
    Public Sub ReadIndexLooksUpAndSorts()
        Dim idx = OpenDb().index
        ' The query runs again on each call, so it reflects the order left by the latest Sort.
        Dim numbers = Function() Enumerable.Range(0, CInt(idx.tableCount)).Select(Function(i) idx(i).TableNumber)
        Assert.Equal(3L, idx.tableCount)
        ' The lookup goes by table number, not list position: number 1 is Gamma, whose offset was
        ' taken after Alpha's record.
        Assert.Equal(CLng(gammaOffset), idx.getOffset(1))
        Assert.Equal("Gamma", idx.getName(1).TrimEnd())
        Assert.Equal(-1L, idx.getOffset(9))
        Assert.Equal("-1", idx.getName(9))
        ' Sort(0) orders by number; Sort(1) orders by name, giving Alpha(3), Beta(2), Gamma(1).
        idx.Sort(0)
        Assert.Equal({1, 2, 3}, numbers())
        idx.Sort(1)
        Assert.Equal({3, 2, 1}, numbers())
    End Sub

    <Fact>
    Public Sub GetTableReadsOnceAndGivesValues()
        Dim db = OpenDb()
        Dim t = db.getTable(3)
        Assert.Equal("Alpha", t.TableName)
        ' The second request returns the very same object, so the table is read once and then
        ' kept.
        Assert.Same(t, db.getTable(3))
        ' In Alpha, issue age 21 is row 1 and each row holds 2 select values plus 1 ultimate
        ' value, so duration 2 lands in slot 1*3+1 = 4.
        Assert.Equal(4.0, db.getTableValue(3, 21, 2))
    End Sub

    <Fact>
    Public Sub GetValueFindsSelectUltimateAndAggregateRates()
        Dim db = OpenDb()
        ' Age 20 at duration 5 is attained age 24, the ultimate value of row 22, slot 8. Ages 25
        ' and 23 lie 1 and 3 slots before slot 10.
        Dim s = db.getTable(3)
        ' The worked examples of getValue's comment, then the ultimate section, counted back from the
        ' last of the 11 values.
        Assert.Equal({4.0, 8.0, 7.0, 9.0}, {s.getValue(21, 2), s.getValue(20, 5), s.getValue(23, 1), s.getValue(25, 1)})
        ' Aggregate: age 31 at duration 2 is attained age 32, the third value from age 30.
        Assert.Equal(2.0, db.getTable(1).getValue(31, 2))
    End Sub

    ''' <summary>Each subtable's axes and cells, as text.</summary>
    Private Shared Function Cells(t As Table) As String()
        ' Axis names, ranges and values are all in the text, so comparing two results checks both
        ' shape and contents.
        Return t.SubTables.Cast(Of SubTable)().Select(Function(st) String.Join(" ", st.Axes.Cast(Of TableAxis)().Select(
            Function(a) a.Name & " " & a.MinValue & "-" & a.MaxValue)) & ": " & String.Join(" ", st.Values)).ToArray()
    End Function

    <Fact>
    Public Sub ConvertToV4BuildsSelectAndAggregateTablesThatRoundTrip()
        Dim db = OpenDb()
        Dim sel = db.getTable(3).ConvertToV4()
        ' The select part drops each row's third slot. The ultimate part takes those third slots
        ' (ages 22 to 24) and then the two trailing values.
        Assert.Equal({"Age 20-22 Duration 1-2: 0 1 3 4 6 7", "Age 22-26: 2 5 8 9 10"}, Cells(sel))
        Assert.Equal({"Select", "Insured mortality", "United States of America"}, sel.KeyWords.Cast(Of String)())
        Assert.Equal(4, sel.ContentTypeCode)
        Assert.Equal("Insured mortality", sel.ContentType)
        Assert.Equal(1, sel.NationCode)
        ' Line feeds in the version 3 comments come out as CR LF.
        Assert.Equal("a" & vbCrLf & "b" & vbCrLf & "c", sel.Comments)
        Assert.EndsWith(" = US" & vbCrLf & "Source of Data: src" & vbCrLf & "Construction method: cm", sel.TableDescription)
        Dim agg = db.getTable(1).ConvertToV4()
        Assert.Equal({"Age 30-33: 0 1 2 3"}, Cells(agg))
        Assert.Equal({"Aggregate", "Population mortality", "United Kingdom"}, agg.KeyWords.Cast(Of String)())
        Assert.Equal(1, agg.ContentTypeCode)
        Assert.Equal(44, agg.NationCode)
        Assert.EndsWith(" = UK", agg.TableDescription)
        ' Both tables are written to the same file, one after the other, and read back, so a
        ' converted table must survive WriteXml and ReadXml unchanged.
        For Each t In {sel, agg}
            Dim back As New Table
            Assert.True(t.WriteXml(Path.Combine(dir, "t.xml")))
            Assert.True(back.ReadXml(Path.Combine(dir, "t.xml")))
            Assert.Equal(Cells(t), Cells(back))
        Next
    End Sub

    ''' <summary>Shows f modally and runs act once it is shown; act must close it.</summary>
    Private Shared Sub Drive(f As Form, act As Action)
        ' An exception thrown inside the Shown handler, including a failed Assert, is kept here
        ' and thrown again only after ShowDialog returns.
        Dim err As Exception = Nothing
        Dim h As EventHandler = Sub(s, e)
                                    Try
                                        act()
                                    Catch ex As Exception
                                        ' Closing the form lets ShowDialog return after a failure,
                                        ' so the test ends instead of waiting on an open dialog.
                                        err = ex : f.Close()
                                    End Try
                                End Sub
        AddHandler f.Shown, h
        f.ShowDialog()
        RemoveHandler f.Shown, h
        If err IsNot Nothing Then Throw err
    End Sub

    <Fact>
    Public Sub PickTableFormListsFiltersAndReturnsThePick()
        Dim f As PickTableForm = Nothing
        Dim list As ListBox = Nothing
        ' The search passes True, so it reaches controls nested inside containers.
        Dim find = Function(name As String) f.Controls.Find(name, True)(0)
        ' Shown is raised only the first time a form shows, so each dialog is a new form.
        Dim open = Sub()
                       f = New PickTableForm
                       f.SetTablesList(OpenDb().index)
                       list = CType(find("TablesListBox"), ListBox)
                   End Sub
        open()
        ' Rows are trimmed of padding and joined by "|" to compare as one string.
        Dim rows = Function() String.Join("|", list.Items.Cast(Of String)().Select(Function(r) r.TrimEnd()))
        ' Before any option is touched, the rows come in name order.
        Assert.Equal(" (#3) Alpha| (#2) Beta| (#1) Gamma", rows())
        Dim seen As New List(Of String)
        Drive(f, Sub()
                     CObj(find("ByNumberRadioButton")).PerformClick()
                     seen.Add(rows())
                     Dim country = CType(find("CountryComboBox"), ComboBox)
                     country.SelectedIndex = country.FindString("UK")
                     seen.Add(rows())
                     ' The insured filter keeps Beta but not Gamma, because it reads the usage
                     ' byte of the index entry, not the table data.
                     CObj(find("InsuredRadioButton")).PerformClick()
                     seen.Add(rows())
                     list.SelectedIndex = 0
                     CObj(find("OKButton")).PerformClick()
                 End Sub)
        Assert.Equal({" (#1) Gamma| (#2) Beta| (#3) Alpha", " (#1) Gamma| (#2) Beta", " (#2) Beta"}, seen)
        Assert.Equal(2L, f.GetChosenTableNumber())
        open()
        Drive(f, Sub()
                     list.SelectedIndex = 0
                     ' Cancel yields -1 even with a row selected.
                     CObj(find("CnclButton")).PerformClick()
                 End Sub)
        Assert.Equal(-1L, f.GetChosenTableNumber())
    End Sub
End Class

''' <summary>
''' Dialog that filters a table index by country and usage, shows the result sorted, and lets the
''' caller read back the picked table number.
''' </summary>
Public Class PickTableForm

    'variables to be set by the calling routine
    Dim allTables As TableIndexClassV3
    Dim ChosenTableID As TableID


#Region "setable variables"
    'Since these variables are public, lower case is allowed
    Public CountriesList As New Collection
#End Region

    Dim TablesList As New TableIndexClassV3
    Dim NumTablesListed As Long
    ''' <summary>
    ''' Compared with each table's Usage in PassFilters. The usage buttons set it, and a caller may
    ''' set it before SetTablesList to filter from the start.
    ''' </summary>
    Public usage As Integer


    Public Sub SetTablesList(ByVal lst As TableIndexClassV3)
        Dim tbl As TableID
        Dim ctry As String
        Dim i As Integer

        'set the initial list of tables
        allTables = lst
        TablesListBox.Items.Clear()
        'reset the country list
        CountryComboBox.Items.Clear()
        ' Started fresh on each call. Otherwise NewCountry would still hold countries from an
        ' earlier index and would keep them out of the cleared combo box.
        CountriesList = New Collection
        'populate the country list with "All contries"
        CountryComboBox.Items.Add("All countries")
        ' Changing the selection can raise SelectedIndexChanged, which rebuilds the list from
        ' allTables, so allTables has to be assigned before this point.
        CountryComboBox.SelectedItem = "All countries"

        'Poulate the initial tables list from the index
        '...and populate the CountriesList collection at the same time
        For i = 0 To allTables.tableCount - 1
            tbl = allTables.Item(i)
            ctry = tbl.Country
            If NewCountry(ctry) Then
                'put this country into the list
                CountryComboBox.Items.Add(ctry)
            End If
        Next

        'reset the country list
        CountryComboBox.SelectedItem = "All countries"
        'and update the table list
        UpdateTablesList()

    End Sub

    Public Sub UpdateTablesList()
        'filter the tables list according to the given country and usage

        Dim i As Long

        'initialize
        NumTablesListed = 0
        TablesList = New TableIndexClassV3

        'match the tables count of the source list
        TablesList.tableCount = allTables.tableCount

        'get all of the candidate tables from the overall list
        For i = 0 To allTables.tableCount - 1
            Dim tbl As TableID = allTables.tables(i)
            If PassFilters(tbl) Then
                ' Kept tables are packed at the front in source order, so slot NumTablesListed is
                ' always the next free one.
                TablesList.tables(NumTablesListed) = tbl
                NumTablesListed += 1
            End If
        Next i

        'set the tables count down to the figure
        TablesList.tableCount = NumTablesListed

        'sort this list according to the current sort order
        If ByNameRadioButton.Checked Then
            'set sort order by table name
            TablesList.Sort(1)
        Else
            'sort by table number
            TablesList.Sort(0)
        End If

        'Fill the list box with the table list
        TablesListBox.Items.Clear()

        Dim tbl2 As TableID
        For i = 0 To NumTablesListed - 1
            tbl2 = TablesList.Item(i)
            ' For example, table number 42 named "ABC" is shown as " (#42) ABC".
            TablesListBox.Items.Add(" (#" & Format(tbl2.TableNumber, "") & ") " & tbl2.TableName)
        Next i

    End Sub

    Public Function PassFilters(ByVal id As TableID) As Boolean
        Dim CountryFilterOK As Boolean = False
        Dim UsageFilterOK As Boolean = False


        PassFilters = False


        ' Matched by text, not by position, because the combo box is sorted and "All countries"
        ' need not be the first entry. The text must stay the same as the one added above.
        If CountryComboBox.SelectedItem = "All countries" Or
        CountryComboBox.SelectedItem = id.Country Then
            CountryFilterOK = True
        End If


        ' The All usage skips the usage test. Any other value must equal the table's Usage
        ' exactly.
        If usage = UsageRefs.Usages.All Or usage = id.Usage Then
            UsageFilterOK = True
        End If

        If UsageFilterOK And CountryFilterOK Then PassFilters = True

    End Function

    Public Function GetChosenTableNumber() As Long

        If TablesListBox.SelectedIndex > -1 Then

            ' List box rows are added in exactly the order of TablesList, so a row index is also
            ' an index into TablesList. Any change to how one is filled or sorted must also be
            ' made to the other.
            GetChosenTableNumber = TablesList.Item(TablesListBox.SelectedIndex).TableNumber

        Else

            ' Returns -1 when no row is selected, which includes after Cancel.
            GetChosenTableNumber = TablesListBox.SelectedIndex

        End If


    End Function

#Region "set up usage buttons and filters lists"
    Private Sub SelectionRadioButton_CheckedChanged(
    ByVal sender As System.Object, ByVal e As System.EventArgs)
        usage = UsageRefs.Usages.Selection
        UpdateTablesList()
    End Sub

    Private Sub ProjectionRadioButton_CheckedChanged(
        ByVal sender As System.Object, ByVal e As System.EventArgs)
        usage = UsageRefs.Usages.Projection
        UpdateTablesList()
    End Sub

    Private Sub LapseRadioButton_CheckedChanged(
    ByVal sender As System.Object, ByVal e As System.EventArgs)
        usage = UsageRefs.Usages.Lapse
        UpdateTablesList()
    End Sub

    Private Sub MiscRadioButton_CheckedChanged(
    ByVal sender As System.Object, ByVal e As System.EventArgs)
        usage = UsageRefs.Usages.Misc
        UpdateTablesList()
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        'Process the user selection
        If TablesListBox.SelectedIndex = -1 Then
            'prompt user to select a table
            MsgBox("Please select a table or click Cancel.")
        Else
            'hide the window, return user selection to calling process
            Me.Hide()
            ' Stored only when OK is pressed with a row selected.
            ChosenTableID = Me.TablesList.Item(TablesListBox.SelectedIndex)
            'the calling process will read the dialog results and act accordingly
        End If
    End Sub

    Private Sub CnclButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CnclButton.Click
        'hide the form, set the list box to a return value that is *not* a table
        Me.Hide()
        ' Clearing the selection makes GetChosenTableNumber return -1, so a cancelled dialog never
        ' reports a table.
        TablesListBox.SelectedIndex = -1
        'the calling process will read the dialog results and act accordingly
    End Sub

    ''' <summary>
    ''' Returns True only the first time a country is seen, and records it in CountriesList as a
    ''' side effect.
    ''' </summary>
    Public Function NewCountry(ByVal Country As String) As Boolean
        'This function checks the CountriesList collection to make sure no duplicates
        'are added.  If there's a dup, return false. If it's a new se, add it to the 
        'collection and return True

        Dim NewCountryCheck As Boolean = True

        For Each testcountry In CountriesList
            If Country = testcountry Then
                NewCountryCheck = False
                GoTo ExitFunction
            End If
        Next


        CountriesList.Add(Country)

ExitFunction:
        Return NewCountryCheck
    End Function


    Private Sub ByNameRadioButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ByNameRadioButton.Click
        Dim i As Long
        Dim tbl As TableID
        ' Only re-sorts the current filtered list, without filtering again. The list box is
        ' refilled so its rows stay in step with TablesList.
        TablesList.Sort(1)
        'Fill the list box with the table list
        TablesListBox.Items.Clear()

        For i = 0 To TablesList.tableCount - 1
            tbl = TablesList.Item(i)
            TablesListBox.Items.Add(" (#" & Format(tbl.TableNumber, "") & ") " & tbl.TableName)
        Next i

    End Sub

    Private Sub ByNumberRadioButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ByNumberRadioButton.Click
        Dim i As Long
        Dim tbl As TableID
        TablesList.Sort(0)
        'Fill the list box with the table list
        TablesListBox.Items.Clear()

        For i = 0 To TablesList.tableCount - 1
            tbl = TablesList.Item(i)
            TablesListBox.Items.Add(" (#" & Format(tbl.TableNumber, "") & ") " & tbl.TableName)
        Next i

    End Sub

    Private Sub AllTablesRadioButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllTablesRadioButton.Click
        usage = UsageRefs.Usages.All
        UpdateTablesList()
    End Sub

    Private Sub InsuredRadioButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsuredRadioButton.Click
        usage = UsageRefs.Usages.InsuredMortal
        UpdateTablesList()
    End Sub

    Private Sub AnnuitantRadioButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnnuitantRadioButton.Click
        usage = UsageRefs.Usages.AnnuitantMortal
        UpdateTablesList()
    End Sub

    Private Sub PopulationRadioButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PopultationRadioButton.Click
        usage = UsageRefs.Usages.PopulationMortal
        UpdateTablesList()
    End Sub

    Private Sub SelectionRadioButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectionRadioButton.Click
        usage = UsageRefs.Usages.Selection
        UpdateTablesList()
    End Sub

    Private Sub ProjectionRadioButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProjectionRadioButton.Click
        usage = UsageRefs.Usages.Projection
        UpdateTablesList()
    End Sub

    Private Sub LapseRadioButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LapseRadioButton.Click
        usage = UsageRefs.Usages.Lapse
        UpdateTablesList()
    End Sub

    Private Sub MiscRadioButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MiscRadioButton.Click
        usage = UsageRefs.Usages.Misc
        UpdateTablesList()
    End Sub
#End Region

    Private Sub CountryComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CountryComboBox.SelectedIndexChanged
        UpdateTablesList()
    End Sub
End Class

Imports TblMgr3Lib

' Picks a table of a version 3 database (BASE.ndx, BASE.dat), prints a few of its rates and writes
' it into a folder as t<number>.xml, the file the XtbmlLib example opens.
Module Program
    Sub Main(args As String())
        Dim db As New TableDBClassV3
        db.readIndex(args(0))
        Dim pick As New PickTableForm
        pick.SetTablesList(db.index)
        pick.ShowDialog()
        Dim n = pick.GetChosenTableNumber()
        If n = -1 Then
            Console.WriteLine("No table chosen.")
            Return
        End If
        Dim t = db.getTable(n)
        Console.WriteLine("Table " & n & ": " & t.TableName)
        For age = 30 To 70 Step 20
            Console.WriteLine("  age " & age & ", duration 1: " & t.getValue(age, 1))
        Next
        Dim v4 = t.ConvertToV4()
        Dim path = args(1) & "/t" & n & ".xml"
        If v4.WriteXml(path) Then Console.WriteLine("Written: " & path)
    End Sub
End Module

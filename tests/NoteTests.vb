''' <summary>
''' Note alle schede (FNote): Salva inserts the programme's notes once, then rewrites them.
''' </summary>
Public Class NoteTests

    <Fact>
    Public Sub SavingTheNotesAgainRewritesTheirOneRow()
        Dim objDatalayer As CDatalayer = TestDatabase.Open()
        Dim lngPtId As Long = TestDatabase.CreatePT(objDatalayer, 2024)

        ' A freshly created programme starts with no notes row.
        Assert.Equal(0, objDatalayer.GetNoteSchede(lngPtId).Tables(0).Rows.Count)
        ' An id of 0 inserts a row. The texts go in the order scheda1, scheda2, scheda3, scheda2b,
        ' as the check at the end reads them.
        Assert.Equal(0L, objDatalayer.InsModNoteSchede(0, "Uno", "Due", "Tre", "Due b", lngPtId))
        Dim lngNoteId As Long = CLng(objDatalayer.GetNoteSchede(lngPtId).Tables(0).Rows(0)("table_id"))
        ' Passing the row's table_id rewrites it. An apostrophe and an empty string must come back
        ' unchanged.
        Assert.Equal(0L, objDatalayer.InsModNoteSchede(lngNoteId, "L'uno", "", "Tre!", "Due bis", lngPtId))

        Dim dtNote As DataTable = objDatalayer.GetNoteSchede(lngPtId).Tables(0)
        Assert.Equal(1, dtNote.Rows.Count)
        Assert.Equal({"L'uno", "", "Tre!", "Due bis"}, _
                     {dtNote.Rows(0)("note_scheda1"), dtNote.Rows(0)("note_scheda2"), dtNote.Rows(0)("note_scheda3"), dtNote.Rows(0)("note_scheda2b")})
    End Sub

    ''' <summary>
    ''' A row with a NULL note opens with that box empty, and Salva rewrites the row.
    ''' </summary>
    <Fact>
    Public Sub ARowWithANullNoteOpensAndIsRewritten()
        Dim objDatalayer As CDatalayer = TestDatabase.Open()
        Dim lngPtId As Long = TestDatabase.CreatePT(objDatalayer, 2024)
        ' sqlite3 writes a row with only note_scheda1 set, leaving the other notes NULL. Its pt_id
        ' is the highest programme id, which the test takes to be the one just created.
        Dim objSqlite As Process = Process.Start("sqlite3", """" & Path.Combine(System.Windows.Forms.Application.StartupPath, "support.dll") & _
                                                 """ ""INSERT INTO Note_schede (pt_id, note_scheda1) SELECT MAX(table_id), 'Uno' FROM Programmazioni_Triennali""")

        ' The row must exist before FNote reads it.
        objSqlite.WaitForExit()
        Using frmNote As New FNote
            ' No message box may open while the form loads the NULL note, and the NULL is expected
            ' to show as an empty box.
            Assert.Empty(TestDatabase.ClosingMessages(Sub() frmNote.Show()))
            Assert.Equal({"Uno", ""}, {frmNote.txtNote1.Text, frmNote.txtNote2.Text})
            frmNote.txtNote2.Text = "Due"
            frmNote.btnSave.PerformClick()
        End Using

        Dim dtNote As DataTable = objDatalayer.GetNoteSchede(lngPtId).Tables(0)
        ' One row is still expected, because Salva rewrote the inserted row instead of adding
        ' another.
        Assert.Equal(1, dtNote.Rows.Count)
        Assert.Equal("Due", dtNote.Rows(0)("note_scheda2"))
    End Sub

End Class

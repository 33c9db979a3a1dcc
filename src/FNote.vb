Public Class FNote
    Private m_CDatalayer As CDatalayer
    Private m_curr_note_id As Long

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub btnAnnull_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnnull.Click
        On Error GoTo ErrorHandler
        Me.Close()
        Exit Sub
ErrorHandler:
        ShowErr(Err.Number, "FNote.btnAnnull_Click ", Err.Description)
    End Sub

    Private Sub FNote_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim data_set As DataSet
        On Error GoTo ErrorHandler
        m_CDatalayer = New CDatalayer
        data_set = m_CDatalayer.GetNoteSchede(m_curr_pt)
        m_CDatalayer = Nothing
        ' Boxes are filled only when exactly one note row exists; otherwise they keep their empty
        ' designer text. A NULL note shows as an empty box.
        If data_set.Tables(0).Rows.Count = 1 Then
            txtNote1.Text = data_set.Tables(0).Rows(0).Item("note_scheda1").ToString()
            txtNote2.Text = data_set.Tables(0).Rows(0).Item("note_scheda2").ToString()
            txtNote3.Text = data_set.Tables(0).Rows(0).Item("note_scheda3").ToString()
            txtNote2b.Text = data_set.Tables(0).Rows(0).Item("note_scheda2b").ToString()
            m_curr_note_id = CLng(data_set.Tables(0).Rows(0).Item("table_id"))
        Else
            ' With no single row found the id is 0, and that 0 is what the save call receives.
            m_curr_note_id = 0
        End If
        data_set = Nothing
        Exit Sub
ErrorHandler:
        ShowErr(Err.Number, "FNote.FNote_Load ", Err.Description)
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim ret_code As Long
        On Error GoTo ErrorHandler

        m_CDatalayer = New CDatalayer
        ret_code = m_CDatalayer.InsModNoteSchede(m_curr_note_id, txtNote1.Text, txtNote2.Text, txtNote3.Text, txtNote2b.Text, m_curr_pt)
        m_CDatalayer = Nothing

        ' On a nonzero return the dialog stays open, so the typed notes are not lost.
        If ret_code = 0 Then Me.Close()
        Exit Sub
ErrorHandler:
        ShowErr(Err.Number, "FNote.btnSave_Click ", Err.Description)
    End Sub
End Class

' Edits one record of money amounts laid out as six categories by three columns, where each
' category has a row total and each column has a column total, for the record keyed by m_curr_pt.
' Load asks CDatalayer for the record and fills every box through GetMoneyForUser, or writes zeros
' into all of them when the query does not return exactly one row. When an amount box loses focus,
' blank text becomes "0". If the text then parses with m_sys_separator, that category's row total
' and that column's total are recomputed from the boxes; otherwise an alert is shown and focus
' goes back to the box. Save converts all 27 boxes back to numbers and passes them to CDatalayer
' in a fixed order, then runs Load again so the boxes show what was stored. Each routine that has
' an error handler reports failures through ShowErr under its own name and does not rethrow.
Imports Microsoft.VisualBasic.Strings


''' <summary>
''' Row totals (the category boxes ending in _totale) sum columns 1 to 3 of one category. Column
''' totals imp_1_totale to imp_3_totale sum the six categories of one column. No control here adds
''' up the row totals.
''' </summary>
Public Class FQuadroRisorse
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Holds a data layer only for the span of one call: Load and Save each create it, make one
    ''' call and set it back to Nothing, so nothing from one call is kept for the next.
    ''' </summary>
    Private m_CDatalayer As CDatalayer

    ''' <summary>
    ''' Runs when the form loads and is also called directly by btnSave_Click after a save. It must
    ''' therefore work a second time on an open form, which it does by overwriting the text of every
    ''' box.
    ''' </summary>
    Private Sub FQuadroRisorse_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any runtime error, such as a DataSet with no tables or a column name not present in the
        ' row, jumps to Err_. Boxes already written keep their new text and the rest keep what
        ' they had before.
        On Error GoTo Err_

        m_CDatalayer = New CDatalayer
        ' The query is keyed on m_curr_pt alone. Exactly one row is treated as the stored record.
        ' Zero rows, and also two or more rows, fall to the Else branch and show zeros, so a
        ' duplicated key looks the same as no record.
        Dim mydataset As DataSet = m_CDatalayer.GetQuadroRisorse(m_curr_pt)
        m_CDatalayer = Nothing

        'valorizzo i controlli
        If mydataset.Tables(0).Rows.Count = 1 Then
            'scheda pt
            Me.imp_vincolato_1.Text = GetMoneyForUser(mydataset.Tables(0).Rows(0).Item("imp_vincolato_1"))
            ' Each box is filled from the column of the same name, looked up by string. Renaming a
            ' control or a column means changing both sides, because a mismatched name raises an
            ' error that ends up at Err_.
            Me.imp_vincolato_2.Text = GetMoneyForUser(mydataset.Tables(0).Rows(0).Item("imp_vincolato_2"))
            Me.imp_vincolato_3.Text = GetMoneyForUser(mydataset.Tables(0).Rows(0).Item("imp_vincolato_3"))
            ' The stored row total is shown as read; it is not recomputed from the three amounts,
            ' so a record saved with totals that do not add up loads that way.
            Me.imp_vincolato_totale.Text = GetMoneyForUser(mydataset.Tables(0).Rows(0).Item("imp_vincolato_totale"))

            Me.imp_mutuo_1.Text = GetMoneyForUser(mydataset.Tables(0).Rows(0).Item("imp_mutuo_1"))
            Me.imp_mutuo_2.Text = GetMoneyForUser(mydataset.Tables(0).Rows(0).Item("imp_mutuo_2"))
            Me.imp_mutuo_3.Text = GetMoneyForUser(mydataset.Tables(0).Rows(0).Item("imp_mutuo_3"))
            Me.imp_mutuo_totale.Text = GetMoneyForUser(mydataset.Tables(0).Rows(0).Item("imp_mutuo_totale"))

            Me.imp_capitali_privati_1.Text = GetMoneyForUser(mydataset.Tables(0).Rows(0).Item("imp_capitali_privati_1"))
            Me.imp_capitali_privati_2.Text = GetMoneyForUser(mydataset.Tables(0).Rows(0).Item("imp_capitali_privati_2"))
            Me.imp_capitali_privati_3.Text = GetMoneyForUser(mydataset.Tables(0).Rows(0).Item("imp_capitali_privati_3"))
            Me.imp_capitali_privati_totale.Text = GetMoneyForUser(mydataset.Tables(0).Rows(0).Item("imp_capitali_privati_totale"))

            Me.imp_trasf_immob_1.Text = GetMoneyForUser(mydataset.Tables(0).Rows(0).Item("imp_trasf_immob_1"))
            Me.imp_trasf_immob_2.Text = GetMoneyForUser(mydataset.Tables(0).Rows(0).Item("imp_trasf_immob_2"))
            Me.imp_trasf_immob_3.Text = GetMoneyForUser(mydataset.Tables(0).Rows(0).Item("imp_trasf_immob_3"))
            Me.imp_trasf_immob_totale.Text = GetMoneyForUser(mydataset.Tables(0).Rows(0).Item("imp_trasf_immob_totale"))

            Me.imp_stanz_bilancio_1.Text = GetMoneyForUser(mydataset.Tables(0).Rows(0).Item("imp_stanz_bilancio_1"))
            Me.imp_stanz_bilancio_2.Text = GetMoneyForUser(mydataset.Tables(0).Rows(0).Item("imp_stanz_bilancio_2"))
            Me.imp_stanz_bilancio_3.Text = GetMoneyForUser(mydataset.Tables(0).Rows(0).Item("imp_stanz_bilancio_3"))
            Me.imp_stanz_bilancio_totale.Text = GetMoneyForUser(mydataset.Tables(0).Rows(0).Item("imp_stanz_bilancio_totale"))

            Me.imp_altro_1.Text = GetMoneyForUser(mydataset.Tables(0).Rows(0).Item("imp_altro_1"))
            Me.imp_altro_2.Text = GetMoneyForUser(mydataset.Tables(0).Rows(0).Item("imp_altro_2"))
            Me.imp_altro_3.Text = GetMoneyForUser(mydataset.Tables(0).Rows(0).Item("imp_altro_3"))
            Me.imp_altro_totale.Text = GetMoneyForUser(mydataset.Tables(0).Rows(0).Item("imp_altro_totale"))

            ' Column totals are also taken from the record, not summed here. They change on screen
            ' only when a LostFocus handler calls CalcTot1, CalcTot2 or CalcTot3.
            Me.imp_1_totale.Text = GetMoneyForUser(mydataset.Tables(0).Rows(0).Item("imp_1_totale"))
            Me.imp_2_totale.Text = GetMoneyForUser(mydataset.Tables(0).Rows(0).Item("imp_2_totale"))
            Me.imp_3_totale.Text = GetMoneyForUser(mydataset.Tables(0).Rows(0).Item("imp_3_totale"))
        Else
            ' No usable record: all 27 boxes, totals included, start as zero text, so the later
            ' sums and Save have something to convert. These zeros are literal strings, not
            ' produced by GetMoneyForUser.
            Me.imp_vincolato_1.Text = "0,00"
            Me.imp_vincolato_2.Text = "0,00"
            Me.imp_vincolato_3.Text = "0,00"
            Me.imp_vincolato_totale.Text = "0,00"

            Me.imp_mutuo_1.Text = "0,00"
            Me.imp_mutuo_2.Text = "0,00"
            Me.imp_mutuo_3.Text = "0,00"
            Me.imp_mutuo_totale.Text = "0,00"

            Me.imp_capitali_privati_1.Text = "0,00"
            Me.imp_capitali_privati_2.Text = "0,00"
            Me.imp_capitali_privati_3.Text = "0,00"
            Me.imp_capitali_privati_totale.Text = "0,00"

            Me.imp_trasf_immob_1.Text = "0,00"
            Me.imp_trasf_immob_2.Text = "0,00"
            Me.imp_trasf_immob_3.Text = "0,00"
            Me.imp_trasf_immob_totale.Text = "0,00"

            Me.imp_stanz_bilancio_1.Text = "0,00"
            Me.imp_stanz_bilancio_2.Text = "0,00"
            Me.imp_stanz_bilancio_3.Text = "0,00"
            Me.imp_stanz_bilancio_totale.Text = "0,00"

            Me.imp_altro_1.Text = "0,00"
            Me.imp_altro_2.Text = "0,00"
            Me.imp_altro_3.Text = "0,00"
            Me.imp_altro_totale.Text = "0,00"

            Me.imp_1_totale.Text = "0,00"
            Me.imp_2_totale.Text = "0,00"
            Me.imp_3_totale.Text = "0,00"
        End If

        ' Reached only on the success path; on error, control goes to Err_ and the Sub ends there.
        mydataset = Nothing
        Exit Sub


        'Gestione degli errori
Err_:
        ' ShowErr receives the error number, a label naming this method and the description. The
        ' Sub then ends with no retry, and the form stays open with whatever the boxes hold.
        ShowErr(Err.Number, "FQuadroRisorse.FQuadroRisorse_Load", Err.Description)
    End Sub


    ''' <summary>
    ''' Saves the displayed amounts for m_curr_pt and then reloads them, so the screen reflects what
    ''' the data layer returns rather than what was typed.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        On Error GoTo Err_

        ' VerifyForm as written returns True unless it raises an error itself, so this branch runs
        ' on every click. Any check added to VerifyForm will decide whether the data layer is
        ' called.
        If VerifyForm() = True Then
            Dim ris As Long
            m_CDatalayer = New CDatalayer
            ' Argument order is the key, then amounts 1, 2, 3 and the row total for vincolato,
            ' mutuo, capitali_privati, trasf_immob, stanz_bilancio and altro in turn, then the
            ' three column totals: 28 arguments. The order must match the parameter list of
            ' InsModQuadroRisorse, because every amount comes from the same conversion and a swap
            ' would store values under the wrong fields without any error. Totals are sent exactly
            ' as displayed; they are not recomputed here.
            ris = m_CDatalayer.InsModQuadroRisorse(m_curr_pt, _
                                                    GetMoneyFromStringToDec(Me.imp_vincolato_1.Text, m_sys_separator), _
                                                    GetMoneyFromStringToDec(Me.imp_vincolato_2.Text, m_sys_separator), _
                                                    GetMoneyFromStringToDec(Me.imp_vincolato_3.Text, m_sys_separator), _
                                                    GetMoneyFromStringToDec(Me.imp_vincolato_totale.Text, m_sys_separator), _
                                                    GetMoneyFromStringToDec(Me.imp_mutuo_1.Text, m_sys_separator), _
                                                    GetMoneyFromStringToDec(Me.imp_mutuo_2.Text, m_sys_separator), _
                                                    GetMoneyFromStringToDec(Me.imp_mutuo_3.Text, m_sys_separator), _
                                                    GetMoneyFromStringToDec(Me.imp_mutuo_totale.Text, m_sys_separator), _
                                                    GetMoneyFromStringToDec(Me.imp_capitali_privati_1.Text, m_sys_separator), _
                                                    GetMoneyFromStringToDec(Me.imp_capitali_privati_2.Text, m_sys_separator), _
                                                    GetMoneyFromStringToDec(Me.imp_capitali_privati_3.Text, m_sys_separator), _
                                                    GetMoneyFromStringToDec(Me.imp_capitali_privati_totale.Text, m_sys_separator), _
                                                    GetMoneyFromStringToDec(Me.imp_trasf_immob_1.Text, m_sys_separator), _
                                                    GetMoneyFromStringToDec(Me.imp_trasf_immob_2.Text, m_sys_separator), _
                                                    GetMoneyFromStringToDec(Me.imp_trasf_immob_3.Text, m_sys_separator), _
                                                    GetMoneyFromStringToDec(Me.imp_trasf_immob_totale.Text, m_sys_separator), _
                                                    GetMoneyFromStringToDec(Me.imp_stanz_bilancio_1.Text, m_sys_separator), _
                                                    GetMoneyFromStringToDec(Me.imp_stanz_bilancio_2.Text, m_sys_separator), _
                                                    GetMoneyFromStringToDec(Me.imp_stanz_bilancio_3.Text, m_sys_separator), _
                                                    GetMoneyFromStringToDec(Me.imp_stanz_bilancio_totale.Text, m_sys_separator), _
                                                    GetMoneyFromStringToDec(Me.imp_altro_1.Text, m_sys_separator), _
                                                    GetMoneyFromStringToDec(Me.imp_altro_2.Text, m_sys_separator), _
                                                    GetMoneyFromStringToDec(Me.imp_altro_3.Text, m_sys_separator), _
                                                    GetMoneyFromStringToDec(Me.imp_altro_totale.Text, m_sys_separator), _
                                                    GetMoneyFromStringToDec(Me.imp_1_totale.Text, m_sys_separator), _
                                                    GetMoneyFromStringToDec(Me.imp_2_totale.Text, m_sys_separator), _
                                                    GetMoneyFromStringToDec(Me.imp_3_totale.Text, m_sys_separator))
            ' Cleared before the reload, which creates its own CDatalayer.
            m_CDatalayer = Nothing

            ' Re-reads the record so the boxes show the stored values formatted by
            ' GetMoneyForUser. An error inside Load is handled by Load's own Err_ and does not
            ' reach the handler below.
            Call FQuadroRisorse_Load(sender, e)
        End If
        Exit Sub

        'Gestione degli errori
Err_:
        ' Any failure in converting the text or in the data layer lands here. The reload is then
        ' skipped, so the boxes keep the user's text.
        ShowErr(Err.Number, "FQuadroRisorse.btnSave_Click", Err.Description)
    End Sub

    ''' <summary>
    ''' Recomputes the column 1 total from the six category boxes of column 1. It reads the boxes as
    ''' they are at call time, including those whose own change did not trigger this call.
    ''' </summary>
    Private Sub CalcTot1()
        On Error GoTo Err_

        ' VB's And evaluates every IsANumber call even after one returns False. The total is
        ' written only when all six boxes parse; otherwise the old total stays. Example:
        ' vincolato_1 "100", mutuo_1 "50" and the other four "0" give the sum 150, which is passed
        ' to GetMoneyForUser. If altro_1 held "abc", imp_1_totale would stay unchanged.
        If IsANumber(Me.imp_vincolato_1.Text, m_sys_separator) And IsANumber(Me.imp_mutuo_1.Text, m_sys_separator) And IsANumber(Me.imp_capitali_privati_1.Text, m_sys_separator) And IsANumber(Me.imp_trasf_immob_1.Text, m_sys_separator) And IsANumber(Me.imp_stanz_bilancio_1.Text, m_sys_separator) And IsANumber(Me.imp_altro_1.Text, m_sys_separator) Then
            ' Row total boxes are not part of this sum, so the order in which row and column
            ' totals are refreshed does not change the result.
            Me.imp_1_totale.Text = GetMoneyForUser(GetMoneyFromStringToDec(Me.imp_vincolato_1.Text, m_sys_separator) + _
                                        GetMoneyFromStringToDec(Me.imp_mutuo_1.Text, m_sys_separator) + _
                                        GetMoneyFromStringToDec(Me.imp_capitali_privati_1.Text, m_sys_separator) + _
                                        GetMoneyFromStringToDec(Me.imp_trasf_immob_1.Text, m_sys_separator) + _
                                        GetMoneyFromStringToDec(Me.imp_stanz_bilancio_1.Text, m_sys_separator) + _
                                        GetMoneyFromStringToDec(Me.imp_altro_1.Text, m_sys_separator))
        End If
        Exit Sub

        'Gestione degli errori
Err_:
        ShowErr(Err.Number, "FQuadroRisorse.CalcTot1", Err.Description)
    End Sub

    ''' <summary>
    ''' Same computation as CalcTot1 for column 2. It is called from the LostFocus handlers of boxes
    ''' ending in _2.
    ''' </summary>
    Private Sub CalcTot2()
        On Error GoTo Err_

        ' All six boxes of column 2 must parse, or imp_2_totale keeps its previous text.
        If IsANumber(Me.imp_vincolato_2.Text, m_sys_separator) And IsANumber(Me.imp_mutuo_2.Text, m_sys_separator) And IsANumber(Me.imp_capitali_privati_2.Text, m_sys_separator) And IsANumber(Me.imp_trasf_immob_2.Text, m_sys_separator) And IsANumber(Me.imp_stanz_bilancio_2.Text, m_sys_separator) And IsANumber(Me.imp_altro_2.Text, m_sys_separator) Then
            Me.imp_2_totale.Text = GetMoneyForUser(GetMoneyFromStringToDec(Me.imp_vincolato_2.Text, m_sys_separator) + _
                                        GetMoneyFromStringToDec(Me.imp_mutuo_2.Text, m_sys_separator) + _
                                        GetMoneyFromStringToDec(Me.imp_capitali_privati_2.Text, m_sys_separator) + _
                                        GetMoneyFromStringToDec(Me.imp_trasf_immob_2.Text, m_sys_separator) + _
                                        GetMoneyFromStringToDec(Me.imp_stanz_bilancio_2.Text, m_sys_separator) + _
                                        GetMoneyFromStringToDec(Me.imp_altro_2.Text, m_sys_separator))
        End If
        Exit Sub

        'Gestione degli errori
Err_:
        ShowErr(Err.Number, "FQuadroRisorse.CalcTot2", Err.Description)
    End Sub

    ''' <summary>
    ''' Same computation as CalcTot1 for column 3. It is called from the LostFocus handlers of boxes
    ''' ending in _3.
    ''' </summary>
    Private Sub CalcTot3()
        On Error GoTo Err_

        ' All six boxes of column 3 must parse, or imp_3_totale keeps its previous text.
        If IsANumber(Me.imp_vincolato_3.Text, m_sys_separator) And IsANumber(Me.imp_mutuo_3.Text, m_sys_separator) And IsANumber(Me.imp_capitali_privati_3.Text, m_sys_separator) And IsANumber(Me.imp_trasf_immob_3.Text, m_sys_separator) And IsANumber(Me.imp_stanz_bilancio_3.Text, m_sys_separator) And IsANumber(Me.imp_altro_3.Text, m_sys_separator) Then
            Me.imp_3_totale.Text = GetMoneyForUser(GetMoneyFromStringToDec(Me.imp_vincolato_3.Text, m_sys_separator) + _
                                        GetMoneyFromStringToDec(Me.imp_mutuo_3.Text, m_sys_separator) + _
                                        GetMoneyFromStringToDec(Me.imp_capitali_privati_3.Text, m_sys_separator) + _
                                        GetMoneyFromStringToDec(Me.imp_trasf_immob_3.Text, m_sys_separator) + _
                                        GetMoneyFromStringToDec(Me.imp_stanz_bilancio_3.Text, m_sys_separator) + _
                                        GetMoneyFromStringToDec(Me.imp_altro_3.Text, m_sys_separator))
        End If
        Exit Sub

        'Gestione degli errori
Err_:
        ShowErr(Err.Number, "FQuadroRisorse.CalcTot3", Err.Description)
    End Sub

    ''' <summary>
    ''' Row total for the vincolato category: columns 1, 2 and 3 added. Example: 10, 20 and 30 give
    ''' 60. If any of the three fails IsANumber, the total is left as it was.
    ''' </summary>
    Private Sub CalcTotImpVincolato()
        On Error GoTo Err_

        If IsANumber(Me.imp_vincolato_1.Text, m_sys_separator) And IsANumber(Me.imp_vincolato_2.Text, m_sys_separator) And IsANumber(Me.imp_vincolato_3.Text, m_sys_separator) Then
            Me.imp_vincolato_totale.Text = GetMoneyForUser(GetMoneyFromStringToDec(Me.imp_vincolato_1.Text, m_sys_separator) + _
                                        GetMoneyFromStringToDec(Me.imp_vincolato_2.Text, m_sys_separator) + _
                                        GetMoneyFromStringToDec(Me.imp_vincolato_3.Text, m_sys_separator))
        End If
        Exit Sub

        'Gestione degli errori
Err_:
        ShowErr(Err.Number, "FQuadroRisorse.CalcTotImpVincolato", Err.Description)
    End Sub

    ''' <summary>
    ''' Row total for the mutuo category, built the same way as CalcTotImpVincolato from its three
    ''' column boxes.
    ''' </summary>
    Private Sub CalcTotImpMutuo()
        On Error GoTo Err_

        If IsANumber(Me.imp_mutuo_1.Text, m_sys_separator) And IsANumber(Me.imp_mutuo_2.Text, m_sys_separator) And IsANumber(Me.imp_mutuo_3.Text, m_sys_separator) Then
            Me.imp_mutuo_totale.Text = GetMoneyForUser(GetMoneyFromStringToDec(Me.imp_mutuo_1.Text, m_sys_separator) + _
                                        GetMoneyFromStringToDec(Me.imp_mutuo_2.Text, m_sys_separator) + _
                                        GetMoneyFromStringToDec(Me.imp_mutuo_3.Text, m_sys_separator))
        End If
        Exit Sub

        'Gestione degli errori
Err_:
        ShowErr(Err.Number, "FQuadroRisorse.CalcTotImpMutuo", Err.Description)
    End Sub

    ''' <summary>
    ''' Row total for the stanz_bilancio category, built the same way from its three column boxes.
    ''' </summary>
    Private Sub CalcTotImpStanzBilancio()
        On Error GoTo Err_

        If IsANumber(Me.imp_stanz_bilancio_1.Text, m_sys_separator) And IsANumber(Me.imp_stanz_bilancio_2.Text, m_sys_separator) And IsANumber(Me.imp_stanz_bilancio_3.Text, m_sys_separator) Then
            Me.imp_stanz_bilancio_totale.Text = GetMoneyForUser(GetMoneyFromStringToDec(Me.imp_stanz_bilancio_1.Text, m_sys_separator) + _
                                        GetMoneyFromStringToDec(Me.imp_stanz_bilancio_2.Text, m_sys_separator) + _
                                        GetMoneyFromStringToDec(Me.imp_stanz_bilancio_3.Text, m_sys_separator))
        End If
        Exit Sub

        'Gestione degli errori
Err_:
        ShowErr(Err.Number, "FQuadroRisorse.CalcTotImpStanzBilancio", Err.Description)
    End Sub

    ''' <summary>
    ''' Row total for the altro category, built the same way from its three column boxes.
    ''' </summary>
    Private Sub CalcTotImpAltro()
        On Error GoTo Err_

        If IsANumber(Me.imp_altro_1.Text, m_sys_separator) And IsANumber(Me.imp_altro_2.Text, m_sys_separator) And IsANumber(Me.imp_altro_3.Text, m_sys_separator) Then
            Me.imp_altro_totale.Text = GetMoneyForUser(GetMoneyFromStringToDec(Me.imp_altro_1.Text, m_sys_separator) + _
                                        GetMoneyFromStringToDec(Me.imp_altro_2.Text, m_sys_separator) + _
                                        GetMoneyFromStringToDec(Me.imp_altro_3.Text, m_sys_separator))
        End If
        Exit Sub

        'Gestione degli errori
Err_:
        ShowErr(Err.Number, "FQuadroRisorse.CalcTotImpAltro", Err.Description)
    End Sub

    ''' <summary>
    ''' Validates the column 1 vincolato box and refreshes the two totals it feeds:
    ''' imp_vincolato_totale and imp_1_totale.
    ''' </summary>
    Private Sub imp_vincolato_1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imp_vincolato_1.LostFocus
        On Error GoTo Err_

        ' An emptied box becomes "0", so it passes IsANumber and counts as zero in both sums
        ' instead of raising the alert.
        If Me.imp_vincolato_1.Text = "" Then Me.imp_vincolato_1.Text = "0"
        If IsANumber(Me.imp_vincolato_1.Text, m_sys_separator) = True Then
            ' The row total is recomputed before the column total. CalcTot1 reads no _totale box,
            ' so swapping the two calls gives the same results.
            Call CalcTotImpVincolato()
            Call CalcTot1()
        ElseIf Me.ActiveControl IsNot Me.imp_vincolato_1 Then
            ' On text that does not parse, focus is sent back to the box and neither total is
            ' recalculated. Both totals keep their old values until valid text is entered.
            ' While the box is still the active control, the focus left it only because a window
            ' was activated (as when the alert closes): no alert then, or it comes back forever.
            Call ShowAlert(NOT_NUM_IMPORTO)
            Me.imp_vincolato_1.Focus()
        End If
        Exit Sub

        'Gestione degli errori
Err_:
        ShowErr(Err.Number, "FQuadroRisorse.imp_vincolato_1_LostFocus", Err.Description)
    End Sub

    ''' <summary>
    ''' Same pattern as imp_vincolato_1_LostFocus for column 2; it feeds imp_vincolato_totale and
    ''' imp_2_totale.
    ''' </summary>
    Private Sub imp_vincolato_2_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imp_vincolato_2.LostFocus
        On Error GoTo Err_

        If Me.imp_vincolato_2.Text = "" Then Me.imp_vincolato_2.Text = "0"
        If IsANumber(Me.imp_vincolato_2.Text, m_sys_separator) = True Then
            Call CalcTotImpVincolato()
            Call CalcTot2()
        ElseIf Me.ActiveControl IsNot Me.imp_vincolato_2 Then
            ' The alert appears only when another control now holds focus, for the same reason as
            ' in imp_vincolato_1_LostFocus.
            Call ShowAlert(NOT_NUM_IMPORTO)
            Me.imp_vincolato_2.Focus()
        End If
        Exit Sub

        'Gestione degli errori
Err_:
        ShowErr(Err.Number, "FQuadroRisorse.imp_vincolato_2_LostFocus", Err.Description)
    End Sub

    ''' <summary>
    ''' Same pattern for column 3; it feeds imp_vincolato_totale and imp_3_totale.
    ''' </summary>
    Private Sub imp_vincolato_3_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imp_vincolato_3.LostFocus
        On Error GoTo Err_

        If Me.imp_vincolato_3.Text = "" Then Me.imp_vincolato_3.Text = "0"
        If IsANumber(Me.imp_vincolato_3.Text, m_sys_separator) = True Then
            Call CalcTotImpVincolato()
            Call CalcTot3()
        ElseIf Me.ActiveControl IsNot Me.imp_vincolato_3 Then
            Call ShowAlert(NOT_NUM_IMPORTO)
            Me.imp_vincolato_3.Focus()
        End If
        Exit Sub

        'Gestione degli errori
Err_:
        ShowErr(Err.Number, "FQuadroRisorse.imp_vincolato_3_LostFocus", Err.Description)
    End Sub

    ''' <summary>
    ''' Validates the column 1 mutuo box; it feeds imp_mutuo_totale and imp_1_totale.
    ''' </summary>
    Private Sub imp_mutuo_1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imp_mutuo_1.LostFocus
        On Error GoTo Err_

        ' Blank text becomes "0" before the check, so clearing the box zeroes its share of both
        ' totals.
        If Me.imp_mutuo_1.Text = "" Then Me.imp_mutuo_1.Text = "0"
        If IsANumber(Me.imp_mutuo_1.Text, m_sys_separator) = True Then
            Call CalcTotImpMutuo()
            Call CalcTot1()
        ElseIf Me.ActiveControl IsNot Me.imp_mutuo_1 Then
            Call ShowAlert(NOT_NUM_IMPORTO)
            Me.imp_mutuo_1.Focus()
        End If
        Exit Sub

        'Gestione degli errori
Err_:
        ShowErr(Err.Number, "FQuadroRisorse.imp_mutuo_1_LostFocus", Err.Description)
    End Sub

    ''' <summary>
    ''' Same as imp_mutuo_1_LostFocus for column 2; it feeds imp_mutuo_totale and imp_2_totale.
    ''' </summary>
    Private Sub imp_mutuo_2_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imp_mutuo_2.LostFocus
        On Error GoTo Err_

        If Me.imp_mutuo_2.Text = "" Then Me.imp_mutuo_2.Text = "0"
        If IsANumber(Me.imp_mutuo_2.Text, m_sys_separator) = True Then
            Call CalcTotImpMutuo()
            Call CalcTot2()
        ElseIf Me.ActiveControl IsNot Me.imp_mutuo_2 Then
            Call ShowAlert(NOT_NUM_IMPORTO)
            Me.imp_mutuo_2.Focus()
        End If
        Exit Sub

        'Gestione degli errori
Err_:
        ShowErr(Err.Number, "FQuadroRisorse.imp_mutuo_2_LostFocus", Err.Description)
    End Sub

    ''' <summary>
    ''' Same as imp_mutuo_1_LostFocus for column 3; it feeds imp_mutuo_totale and imp_3_totale.
    ''' </summary>
    Private Sub imp_mutuo_3_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imp_mutuo_3.LostFocus
        On Error GoTo Err_

        If Me.imp_mutuo_3.Text = "" Then Me.imp_mutuo_3.Text = "0"
        If IsANumber(Me.imp_mutuo_3.Text, m_sys_separator) = True Then
            Call CalcTotImpMutuo()
            Call CalcTot3()
        ElseIf Me.ActiveControl IsNot Me.imp_mutuo_3 Then
            Call ShowAlert(NOT_NUM_IMPORTO)
            Me.imp_mutuo_3.Focus()
        End If
        Exit Sub

        'Gestione degli errori
Err_:
        ShowErr(Err.Number, "FQuadroRisorse.imp_mutuo_3_LostFocus", Err.Description)
    End Sub

    ''' <summary>
    ''' Validates the column 1 stanz_bilancio box; it feeds imp_stanz_bilancio_totale and
    ''' imp_1_totale.
    ''' </summary>
    Private Sub imp_stanz_bilancio_1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imp_stanz_bilancio_1.LostFocus
        On Error GoTo Err_

        If Me.imp_stanz_bilancio_1.Text = "" Then Me.imp_stanz_bilancio_1.Text = "0"
        If IsANumber(Me.imp_stanz_bilancio_1.Text, m_sys_separator) = True Then
            Call CalcTotImpStanzBilancio()
            Call CalcTot1()
        ElseIf Me.ActiveControl IsNot Me.imp_stanz_bilancio_1 Then
            Call ShowAlert(NOT_NUM_IMPORTO)
            Me.imp_stanz_bilancio_1.Focus()
        End If
        Exit Sub

        'Gestione degli errori
Err_:
        ShowErr(Err.Number, "FQuadroRisorse.imp_stanz_bilancio_1_LostFocus", Err.Description)
    End Sub

    ''' <summary>
    ''' Same pattern for column 2; it feeds imp_stanz_bilancio_totale and imp_2_totale.
    ''' </summary>
    Private Sub imp_stanz_bilancio_2_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imp_stanz_bilancio_2.LostFocus
        On Error GoTo Err_

        If Me.imp_stanz_bilancio_2.Text = "" Then Me.imp_stanz_bilancio_2.Text = "0"
        If IsANumber(Me.imp_stanz_bilancio_2.Text, m_sys_separator) = True Then
            Call CalcTotImpStanzBilancio()
            Call CalcTot2()
        ElseIf Me.ActiveControl IsNot Me.imp_stanz_bilancio_2 Then
            Call ShowAlert(NOT_NUM_IMPORTO)
            Me.imp_stanz_bilancio_2.Focus()
        End If
        Exit Sub

        'Gestione degli errori
Err_:
        ShowErr(Err.Number, "FQuadroRisorse.imp_stanz_bilancio_2_LostFocus", Err.Description)
    End Sub

    ''' <summary>
    ''' Same pattern for column 3; it feeds imp_stanz_bilancio_totale and imp_3_totale.
    ''' </summary>
    Private Sub imp_stanz_bilancio_3_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imp_stanz_bilancio_3.LostFocus
        On Error GoTo Err_

        If Me.imp_stanz_bilancio_3.Text = "" Then Me.imp_stanz_bilancio_3.Text = "0"
        If IsANumber(Me.imp_stanz_bilancio_3.Text, m_sys_separator) = True Then
            Call CalcTotImpStanzBilancio()
            Call CalcTot3()
        ElseIf Me.ActiveControl IsNot Me.imp_stanz_bilancio_3 Then
            Call ShowAlert(NOT_NUM_IMPORTO)
            Me.imp_stanz_bilancio_3.Focus()
        End If
        Exit Sub

        'Gestione degli errori
Err_:
        ShowErr(Err.Number, "FQuadroRisorse.imp_stanz_bilancio_3_LostFocus", Err.Description)
    End Sub

    ''' <summary>
    ''' Validates the column 1 altro box; it feeds imp_altro_totale and imp_1_totale.
    ''' </summary>
    Private Sub imp_altro_1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imp_altro_1.LostFocus
        On Error GoTo Err_

        If Me.imp_altro_1.Text = "" Then Me.imp_altro_1.Text = "0"
        If IsANumber(Me.imp_altro_1.Text, m_sys_separator) = True Then
            Call CalcTotImpAltro()
            Call CalcTot1()
        ElseIf Me.ActiveControl IsNot Me.imp_altro_1 Then
            Call ShowAlert(NOT_NUM_IMPORTO)
            Me.imp_altro_1.Focus()
        End If
        Exit Sub

        'Gestione degli errori
Err_:
        ShowErr(Err.Number, "FQuadroRisorse.imp_altro_1_LostFocus", Err.Description)
    End Sub

    ''' <summary>
    ''' Same pattern for column 2; it feeds imp_altro_totale and imp_2_totale.
    ''' </summary>
    Private Sub imp_altro_2_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imp_altro_2.LostFocus
        On Error GoTo Err_

        If Me.imp_altro_2.Text = "" Then Me.imp_altro_2.Text = "0"
        If IsANumber(Me.imp_altro_2.Text, m_sys_separator) = True Then
            Call CalcTotImpAltro()
            Call CalcTot2()
        ElseIf Me.ActiveControl IsNot Me.imp_altro_2 Then
            Call ShowAlert(NOT_NUM_IMPORTO)
            Me.imp_altro_2.Focus()
        End If
        Exit Sub

        'Gestione degli errori
Err_:
        ShowErr(Err.Number, "FQuadroRisorse.imp_altro_2_LostFocus", Err.Description)
    End Sub

    ''' <summary>
    ''' Same pattern for column 3; it feeds imp_altro_totale and imp_3_totale.
    ''' </summary>
    Private Sub imp_altro_3_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imp_altro_3.LostFocus
        On Error GoTo Err_

        If Me.imp_altro_3.Text = "" Then Me.imp_altro_3.Text = "0"
        If IsANumber(Me.imp_altro_3.Text, m_sys_separator) = True Then
            Call CalcTotImpAltro()
            Call CalcTot3()
        ElseIf Me.ActiveControl IsNot Me.imp_altro_3 Then
            ' If text that does not parse is left in the box, CalcTotImpAltro and CalcTot3 both
            ' skip their update until it is corrected.
            Call ShowAlert(NOT_NUM_IMPORTO)
            Me.imp_altro_3.Focus()
        End If
        Exit Sub

        'Gestione degli errori
Err_:
        ShowErr(Err.Number, "FQuadroRisorse.imp_altro_3_LostFocus", Err.Description)
    End Sub

    ''' <summary>
    ''' Closes without calling btnSave_Click, so edits made since the last save are not passed to
    ''' the data layer from here.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Gate consulted by btnSave_Click before saving. As written, it returns True unless its own
    ''' body raises an error.
    ''' </summary>
    Private Function VerifyForm() As Boolean
        On Error GoTo Err_

        VerifyForm = True
        Exit Function

        'Gestione degli errori
Err_:
        ' The error path returns False, so btnSave_Click skips the save after ShowErr has reported
        ' the problem.
        VerifyForm = False
        ShowErr(Err.Number, "FQuadroRisorse.VerifyForm", Err.Description)
    End Function

    ''' <summary>
    ''' Opens the report form modally with this form as owner and waits until it closes.
    ''' </summary>
    Private Sub btnReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReport.Click
        On Error GoTo Err_

        Dim win As New FPrintQuadroRisorse
        win.ShowDialog(Me)
        ' A form shown with ShowDialog is only hidden when it closes, not disposed, so Dispose
        ' releases it here. Nothing from this form's boxes is passed to it in this code.
        win.Dispose()

        Exit Sub

        'Gestione degli errori
Err_:
        ShowErr(Err.Number, "FQuadroRisorse.btnReport_Click ", Err.Description)
    End Sub

    ''' <summary>
    ''' Opens the export form modally with this form as owner; it is disposed after closing for the
    ''' same reason as in btnReport_Click.
    ''' </summary>
    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        On Error GoTo Err_

        Dim win As New FExportQuadroRisorse
        win.ShowDialog(Me)
        win.Dispose()

        Exit Sub

        'Gestione degli errori
Err_:
        ShowErr(Err.Number, "FQuadroRisorse.btnExport_Click ", Err.Description)
    End Sub

End Class

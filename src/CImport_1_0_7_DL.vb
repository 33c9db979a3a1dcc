''' <summary>
''' Data layer of the 1.0.7 import. The work is CImport_2_0_1_DL's: this class only adds the names
''' and argument lists that the 1.0.7 callers use. Failures are raised, as there.
''' </summary>
Public Class CImport_1_0_7_DL
    Inherits CImport_2_0_1_DL

    ''' <summary>
    ''' Hands all 28 arguments on to InsQuadroRisorse in the same order and returns its result
    ''' unchanged. There are six resource rows, each with three year amounts and a total, followed
    ''' by the three year totals. Nothing is checked or recomputed here, so the totals go on exactly
    ''' as the caller gave them.
    ''' </summary>
    Public Function insModQuadroRisorse(ByVal lngPtId As Long, _
                                        ByVal imp_vincolato_1 As Decimal, ByVal imp_vincolato_2 As Decimal, _
                                        ByVal imp_vincolato_3 As Decimal, ByVal imp_vincolato_totale As Decimal, _
                                        ByVal imp_mutuo_1 As Decimal, ByVal imp_mutuo_2 As Decimal, _
                                        ByVal imp_mutuo_3 As Decimal, ByVal imp_mutuo_totale As Decimal, _
                                        ByVal imp_capitali_privati_1 As Decimal, ByVal imp_capitali_privati_2 As Decimal, _
                                        ByVal imp_capitali_privati_3 As Decimal, ByVal imp_capitali_privati_totale As Decimal, _
                                        ByVal imp_trasf_immob_1 As Decimal, ByVal imp_trasf_immob_2 As Decimal, _
                                        ByVal imp_trasf_immob_3 As Decimal, ByVal imp_trasf_immob_totale As Decimal, _
                                        ByVal imp_stanz_bilancio_1 As Decimal, ByVal imp_stanz_bilancio_2 As Decimal, _
                                        ByVal imp_stanz_bilancio_3 As Decimal, ByVal imp_stanz_bilancio_totale As Decimal, _
                                        ByVal imp_altro_1 As Decimal, ByVal imp_altro_2 As Decimal, _
                                        ByVal imp_altro_3 As Decimal, ByVal imp_altro_totale As Decimal, _
                                        ByVal imp_1_totale As Decimal, ByVal imp_2_totale As Decimal, _
                                        ByVal imp_3_totale As Decimal) As Long
        ' Every argument is Decimal, so two swapped arguments would still compile and pass
        ' unnoticed; the order must match InsQuadroRisorse's exactly.
        Return InsQuadroRisorse(lngPtId, imp_vincolato_1, imp_vincolato_2, imp_vincolato_3, imp_vincolato_totale, _
                                imp_mutuo_1, imp_mutuo_2, imp_mutuo_3, imp_mutuo_totale, _
                                imp_capitali_privati_1, imp_capitali_privati_2, imp_capitali_privati_3, imp_capitali_privati_totale, _
                                imp_trasf_immob_1, imp_trasf_immob_2, imp_trasf_immob_3, imp_trasf_immob_totale, _
                                imp_stanz_bilancio_1, imp_stanz_bilancio_2, imp_stanz_bilancio_3, imp_stanz_bilancio_totale, _
                                imp_altro_1, imp_altro_2, imp_altro_3, imp_altro_totale, _
                                imp_1_totale, imp_2_totale, imp_3_totale)
    End Function

    ''' <summary>
    ''' A 1.0.7 work has one cost: it goes to the year column that anno_intervento falls in, counted
    ''' from the programme's first year. Only a work of the first year belongs to the annual list.
    ''' </summary>
    Public Overloads Function insIntTrienn(ByVal lngPtID As Long, ByVal lngIntTriennID As Long, ByRef lngNProgressivo As Long, _
                                           ByVal strCodIntAmm As String, ByVal strAnnoInterv As String, ByVal strCodIstat As String, _
                                           ByVal strDescInterv As String, ByVal lngTipoOpera As Long, ByVal lngIdCat As Long, _
                                           ByVal decCostoStim As Decimal, ByVal strTrafImmob As String, _
                                           ByVal lngTipoAppCap As Long, ByVal decImpCapPriv As Decimal) As Long
        ' Indices 0 to 2 stand for the three year columns; the two columns that are not picked
        ' stay 0.
        Dim decCosti(2) As Decimal
        Dim lngAnnoRel As Long

        ' Gives the work's year as an offset from the programme's first year: a programme of 2024
        ' with anno_intervento "2025" gives 1. A year string that is not a number makes CLng
        ' throw, and that error goes to the caller.
        lngAnnoRel = CLng(strAnnoInterv) - GetAnnoByPTId(lngPtID)
        ' Offsets 1 and 2 pick the second and third column. Any other offset falls into column 0,
        ' including a year before the programme or after its third year. For a programme of 2024
        ' with a cost of 300, year 2026 gives {0, 0, 300} and year 2027 gives {300, 0, 0}.
        decCosti(If(lngAnnoRel = 1 Or lngAnnoRel = 2, lngAnnoRel, 0)) = decCostoStim

        ' Passes "Y" as the last argument only when the offset is exactly 0. A year outside the
        ' three therefore still fills column 0 but is not marked like a work of the first year.
        Return InsIntTrienn(lngPtID, lngIntTriennID, lngNProgressivo, strCodIntAmm, strAnnoInterv, strCodIstat, _
                            strDescInterv, lngTipoOpera, lngIdCat, "N", decCosti(0), decCosti(1), decCosti(2), _
                            strTrafImmob, lngTipoAppCap, decImpCapPriv, If(lngAnnoRel = 0, "Y", "N"))
    End Function

    ''' <summary>
    ''' Gives InsIntAnnuale its 1.0.7 name: all twelve arguments go on in the same order and its
    ''' result comes back unchanged. The quarters and years of start and end are strings and are not
    ''' checked here.
    ''' </summary>
    Public Function InsIntAnn(ByVal lngPtId As Long, _
                              ByVal n_progressivo As Long, ByVal conf_urbanistica As String, _
                              ByVal conf_ambientale As String, ByVal stato_progettazione As Long, _
                              ByVal finalita As Long, ByVal priorita As Long, _
                              ByVal trim_inizio_lav As String, ByVal anno_inizio_lav As String, _
                              ByVal trim_fine_lav As String, ByVal anno_fine_lav As String, _
                              ByVal id_rproc As Long) As Long
        Return InsIntAnnuale(lngPtId, n_progressivo, conf_urbanistica, conf_ambientale, stato_progettazione, _
                             finalita, priorita, trim_inizio_lav, anno_inizio_lav, trim_fine_lav, anno_fine_lav, id_rproc)
    End Function

End Class

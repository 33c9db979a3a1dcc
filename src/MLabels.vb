''' <summary>
''' Holds the Italian texts shown to the user, grouped by prefix. ALERT asks the user to confirm an
''' irreversible deletion, and WARNING asks them to confirm an edit that will delete linked sheets.
''' OBBL reports a required field left empty, NOT_OK a code in the wrong format and NOT_NUM input
''' that is not numeric. The remaining NOT_ and ALREADY_ texts report a missing prerequisite or a
''' duplicate.
''' </summary>
Module MLabels

	'ALERT
	Public Const ALERT_DEL_BENE_IMM As String = _
			"Attenzione: eliminando la scheda di trasferimento bene immobile non sarà più " & _
			"possibile recuperarne i dati. Proseguire?"
	''' <summary>
	''' Spells out the cascade for a triennial intervention: its property-transfer sheets go with
	''' it, and so does its sheet 3, only when it belongs to the annual list.
	''' </summary>
	Public Const ALERT_DEL_INT_TRIENN As String = _
			"Attenzione: eliminando l'intervento triennale non sarà più possibile " & _
			"recuperarne i dati, e con esso verranno eliminanti anche eventuali schede " & _
			"di trasferimento beni immobili associate oltre all'eventuale scheda 3 " & _
			"associata se l'intervento corrente appartiene all'elenco annuale. Proseguire?"

	''' <summary>
	''' The dependents listed here (resources table, triennial interventions, annual-list sheets,
	''' transfer sheets and notes) are the full scope the user is told a programme deletion covers.
	''' </summary>
	Public Const ALERT_DEL_PT As String = _
			"Attenzione: eliminando la programmazione triennale non sarà più possibile " & _
			"recuperarne i dati, e con essa verranno eliminati il quadro delle risorse, gli " & _
			"interventi triennali, le schede dell'elenco annuale, le schede di trasferimento " & _
			"beni immobili e le note. Proseguire?"

	'WARNING
	Public Const WARNING_DEL_INT_ANN As String = _
			"Attenzione: è stato modificato l'anno di riferimento dell'intervento. " & _
			"Proseguendo, la scheda dell'elenco annuale associata verrà eliminata. " & _
			"Proseguire ugualmente?"
	''' <summary>
	''' Pairs with WARNING_DEL_INT_ANN: that one is for a change of reference year, this one for a
	''' change of the property-transfer flag, and each names only the sheets that edit removes.
	''' </summary>
	Public Const WARNING_DEL_BENI_IMM As String = _
			"Attenzione: è stato modificato il flag relativo al trasferimento dei beni " & _
			"immobili. Proseguendo, eventuali schede di trasferimento beni immobili associate " & _
			"all'intervento corrente verranno eliminata. Proseguire ugualmente?"

	'OBBL
	Public Const OBBL_ANNO_INIZ As String = "Attenzione: non è stato inserito l'anno iniziale della programmazione triennale."
	Public Const OBBL_INT_TRIENN As String = "Attenzione: non è stato selezionato alcun intervento triennale di riferimento."
	Public Const OBBL_DESC_IMM As String = "Attenzione: non è stata inserita la descrizione dell'immobile da trasferire."
	Public Const OBBL_VAL_IMM As String = "Attenzione: non è stato inserito il valore stimato dell'immobile da trasferire."
	Public Const OBBL_COGNOME_RPROC As String = "Attenzione: non è stato inserito il cognome del responsabile del procedimento."
	Public Const OBBL_NOME_RPROC As String = "Attenzione: non è stato inserito il nome del responsabile del procedimento."
	''' <summary>
	''' The code asked for is 16 characters, matching MAXLENGTH_CODFISC_RPROC. IsCodFisc then wants
	''' letters at positions 1-6, 9, 12 and 16 and digits elsewhere, so "ABCDEF12G34H567I" passes
	''' and "ABCDEF1XG34H567I" fails at position 8.
	''' </summary>
	Public Const OBBL_CODFISC_RPROC As String = "Attenzione: non è stato inserito il codice fiscale del responsabile del procedimento."
	Public Const OBBL_SEL_RPROC As String = "Attenzione: non è stato selezionato il responsabile del procedimento per l'intervento."
	Public Const OBBL_FINALITA As String = "Attenzione: non è stata selezionata alcuna finalità per l'intervento."
	Public Const OBBL_PRIORITA As String = "Attenzione: non è stata selezionata alcuna priorità per l'intervento."
	Public Const OBBL_STATO_PROG As String = "Attenzione: non è stato selezionato alcuno stato di progettazione per l'intervento."
	Public Const OBBL_ANNO_INIZIO As String = "Attenzione: non è stato l'anno di inizio lavori per l'intervento."
	Public Const OBBL_TRIM_INIZIO As String = "Attenzione: non è stato selezionato il trimestre di inizio lavori per l'intervento."
	Public Const OBBL_ANNO_FINE As String = "Attenzione: non è stato l'anno di fine lavori per l'intervento."
	Public Const OBBL_TRIM_FINE As String = "Attenzione: non è stato selezionato il trimestre di fine lavori per l'intervento."
	Public Const OBBL_DESC_INT As String = "Attenzione: non è stata inserita la descrizione dell'intervento."
	Public Const OBBL_TIPOLOGIA As String = "Attenzione: non è stata selezionata alcuna tipologia per l'intervento."
	Public Const OBBL_CATEGORIA As String = "Attenzione: non è stata selezionata alcuna categoria per l'intervento."
	Public Const OBBL_ANNO As String = "Attenzione: non è stata selezionato l'annualità di riferimento per l'intervento."
	Public Const OBBL_COD_ISTAT As String = "Attenzione: non è stato inserito il luogo di esecuzione (codice ISTAT) per l'intervento."
	Public Const OBBL_COSTI As String = "Attenzione: non è stata inserita la stima dei costi dell'intervento."
	Public Const OBBL_NOME_FILE As String = "Attenzione: non è stato indicato il nome del file XML da salvare."
	Public Const OBBL_IMP_CAP_PRIV As String = "Attenzione: non è stato inserito l'importo del capitale privato."
	Public Const OBBL_TIP_CAP_PRIV As String = "Attenzione: non è stata selezionata alcuna tipologia di apporto di capitale privato."
	Public Const OBBL_SELECTED_AMM As String = "Attenzione: non è stata selezionata alcuna Amministrazione di riferimento per la programmazione."
	''' <summary>
	''' Two ways to give the administration: pick an existing one (OBBL_SELECTED_AMM) or type its
	''' fiscal code here, whose format is then reported by NOT_OK_PIVA_AMM.
	''' </summary>
	Public Const OBBL_INSERTED_AMM As String = "Attenzione: non è stato il codice fiscale dell'Amministrazione di riferimento per la programmazione."
	Public Const OBBL_NOME_XML As String = "Attenzione: non è stato indicato il nome del file XML da cui importare la programmazione."
	Public Const OBBL_INSERTED_ID_AMM As String = "Attenzione: non è stato l'ID dell'Amministrazione di riferimento per la programmazione."

	'NOT_OK
	Public Const NOT_OK_CODFISC_RPROC As String = "Attenzione: il codice fiscale del responsabile del procedimento inserito non risulta essere nel formato corretto."
	''' <summary>
	''' This message is about the administration's fiscal code. IsPartitaIva accepts exactly 11
	''' characters, all digits, so "01234567890" passes and "0123456789" fails on length alone.
	''' </summary>
	Public Const NOT_OK_PIVA_AMM As String = "Attenzione: il codice fiscale dell'Amministrazione inserito non risulta essere nel formato corretto."

	'NOT_NUM
	Public Const NOT_NUM_ANNO_INIZ As String = "Attenzione: l'anno iniziale della programmazione triennale inserito non risulta essere in formato numerico."
	''' <summary>
	''' IsANumber reports non-numeric input when GetMoneyFromStringToDec raises ERR_NOT_NUMBER. With
	''' "," as the system separator, "1.234,56" loses its dots and converts to 1234,56, while "12a"
	''' raises and gets this message.
	''' </summary>
	Public Const NOT_NUM_IMPORTO As String = "Attenzione: l'importo inserito non risulta essere in formato numerico."
	''' <summary>
	''' Placed among the NOT_NUM texts, but it reports a missing selection, not a numeric format:
	''' the action needs a programme chosen or created first.
	''' </summary>
	Public Const NOT_YET_SEL_PT As String = "Azione non consentita: è necessario selezionare prima una programmazione tra quelle già esistenti o crearne una nuova."

	Public Const NOT_NUM_ANNO_INIZIO As String = "Attenzione: l'anno di inizio lavori inserito non risulta essere in formato numerico."
	Public Const NOT_NUM_ANNO_FINE As String = "Attenzione: l'anno di fine lavori inserito non risulta essere in formato numerico."
	Public Const NOT_NUM_IMP_CAP_PRIV As String = "Attenzione: l'importo dei capitali privati inserito non risulta essere in formato numerico."
	Public Const NOT_NUM_COSTI_1 As String = "Attenzione: l'importo dei costi stimati per la prima annualità inserito non risulta essere in formato numerico."
	Public Const NOT_NUM_COSTI_2 As String = "Attenzione: l'importo dei costi stimati per la seconda annualità inserito non risulta essere in formato numerico."
	Public Const NOT_NUM_COSTI_3 As String = "Attenzione: l'importo dei costi stimati per la terza annualità inserito non risulta essere in formato numerico."

	Public Const NOT_NUM_VAL_IMM As String = "Attenzione: l'importo del valore stimato inserito non risulta essere in formato numerico."
	''' <summary>
	''' Pairs with OBBL_INSERTED_ID_AMM: that one is for an empty ID, this one for an ID that does
	''' not read as a number.
	''' </summary>
	Public Const NOT_NUM_ID_AMM As String = "Attenzione: l'ID dell'amministrazione di riferimento inserito non risulta essere in formato numerico."

	Public Const NOT_YET_SEL_RPROC As String = "E' necessario selezionare prima un responsabile del procedimento tra quelli già esistenti o crearne uno nuovo."
	Public Const NOT_EXIST_PT As String = "Attenzione: non sono ancora state create programmazioni triennali."
	''' <summary>
	''' Same missing resources table as NOT_EXIST_QUADRO_RISORSE_FOR_PRINT, worded for export
	''' instead of printing; export also needs every sheet 3 and sheet 2b reported by the next two
	''' texts.
	''' </summary>
	Public Const NOT_EXIST_QUADRO_RISORSE As String = "Attenzione: non è stato inserito il quadro risorse della programmazione. Non è quindi possibile al momento effettuarne l'esportazione."
	Public Const NOT_EXIST_ALL_INT_ANN As String = "Attenzione: non sono state compilate le schede dell'elenco annuale (scheda 3) per tutti gli interventi. Non è quindi possibile al momento effettuarne l'esportazione."
	Public Const NOT_EXIST_ALL_BENI_IMM As String = "Attenzione: non sono state compilate le schede di trasferimento beni immobili (scheda 2b) per tutti gli interventi. Non è quindi possibile al momento effettuarne l'esportazione."
	Public Const NOT_EXIST_PREVIOUS_PT As String = "Attenzione: non esiste una programmazione triennale che faccia riferimento al triennio precedente a quello relativo alla programmazione corrente."
	Public Const NOT_EXIST_QUADRO_RISORSE_FOR_PRINT As String = "Attenzione: non è stato inserito il quadro risorse della programmazione. Non è quindi possibile al momento effettuarne la stampa."

    ''' <summary>
    ''' Same wording as DESC_ERR_ALREADY_EXIST_CODFISC_AMM in MErrors, so a change of wording must
    ''' be copied there by hand.
    ''' </summary>
    Public Const ALREADY_EXIST_AMM_CODFISC As String = "Attenzione: esiste già un'Amministrazione con il codice fiscale inserito."

End Module

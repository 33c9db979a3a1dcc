''' <summary>
''' Pairs each application error code with its Italian message. The codes are negative and run from
''' -1 to -12, and a code is raised together with its DESC_ text through Err.Raise, as
''' GetMoneyFromStringToDec does with ERR_NOT_NUMBER.
''' </summary>
Module MErrors

	Public Const ERR_NO_DB As Integer = -1
	''' <summary>
	''' The quoted file name is typed by hand and has to match DB_NAME if that constant changes.
	''' </summary>
	Public Const DESC_ERR_NO_DB As String = "File ""support.dll"" non trovato. Verificare che il file non sia stato rimosso o rinominato."

	Public Const ERR_ALREADY_EXIST_PT As Integer = -2
	Public Const DESC_ERR_ALREADY_EXIST_PT As String = "Attenzione: esiste già una programmazione per l'anno specificato. Impossibile creare la programmazione."

	Public Const ERR_SCHEDA_NOT_FOUND As Integer = -3
	Public Const DESC_ERR_SCHEDA_NOT_FOUND As String = "Scheda richiesta non trovata."

	Public Const ERR_CALC_TOT_IMP_CAP_PRIV As Integer = -4
	Public Const DESC_ERR_CALC_TOT_IMP_CAP_PRIV As String = "Errore nel calcolo dei totali dei capitali privati per la programmazione."

	Public Const ERR_RIEP_PT As Integer = -5
	Public Const DESC_ERR_RIEP_PT As String = "Errore nel riepilogo dei dati della programmazione triennale."

	Public Const ERR_QUADRO_NOT_FOUND As Integer = -6
	Public Const DESC_ERR_QUADRO_NOT_FOUND As String = "Scheda Quadro risorse non trovata."

	Public Const ERR_CREATE_XML As Integer = -7
	Public Const DESC_ERR_CREATE_XML As String = "Errore nell'XML prodotto per l'esportazione della programmazione."

	Public Const ERR_ALREADY_EXIST_RPROC As Integer = -8
	Public Const DESC_ERR_ALREADY_EXIST_RPROC As String = "Attenzione: esiste già un responsabile del procedimento con il codice fiscale specificato. Impossibile effettuare l'inserimento."

	''' <summary>
	''' IsANumber depends on this raise: it returns False whenever Err.Number is nonzero after
	''' calling GetMoneyFromStringToDec, so any conversion failure there ends up here.
	''' </summary>
	Public Const ERR_NOT_NUMBER As Integer = -9
	Public Const DESC_ERR_NOT_NUMBER As String = "Valore non numerico."

	Public Const ERR_OLEDB_DRIVER_NOT_FOUND As Integer = -10
	Public Const DESC_ERR_OLEDB_DRIVER_NOT_FOUND As String = "ATTENZIONE: OLEDB provider non trovato: impossibile proseguire. Installare MDAC 2.8, scaricabile dal sito www.microsoft.it"

    Public Const ERR_NO_IMG As Integer = -11
    ''' <summary>
    ''' Keep the quoted name in step with IMG_NAME, as for DESC_ERR_NO_DB.
    ''' </summary>
    Public Const DESC_ERR_NO_IMG As String = "File ""picsupp.dll"" non trovato. Verificare che il file non sia stato rimosso o rinominato."

    ''' <summary>
    ''' Same text as ALREADY_EXIST_AMM_CODFISC in MLabels, but a separate constant, so a change to
    ''' one is not seen through the other.
    ''' </summary>
    Public Const ERR_ALREADY_EXIST_CODFISC_AMM As Integer = -12
    Public Const DESC_ERR_ALREADY_EXIST_CODFISC_AMM As String = "Attenzione: esiste già un'Amministrazione con il codice fiscale inserito."

End Module

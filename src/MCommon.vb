Imports System.IO
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Threading.Thread

Module MCommon

    '######### VARIABILI GLOBALI #########
    Public m_cnn As OleDb.OleDbConnection
    ''' <summary>
    ''' These stay Nothing until SetSetupValue fills them and hold "" if detection fails; the money
    ''' helpers return "" or 0 for any separator other than "." or ",".
    ''' </summary>
    Public m_db_separator As String
    Public m_sys_separator As String
    Public m_curr_pt As Long = 0
    Public m_curr_amm As Long = 0
    '#####################################

    '######### COSTANTI ##################
    Public Const DB_STRING As String = "PROVIDER=MICROSOFT.JET.OLEDB.4.0;DATA SOURCE="
    Public Const DB_NAME As String = "support.dll"
    Public Const SLEEP_TIME_PROGRESS_BAR As Integer = 250
    ''' <summary>
    ''' Milliseconds, as Thread.Sleep takes them: 3000 is 3 seconds.
    ''' </summary>
    Public Const SPLASH_SLEEP_TIME As Integer = 3000
    Public Const SLEEP_START_TIME As Integer = 1000
    Public Const PRECISION_VERSION_ID As Integer = 3
    Public Const IMG_NAME As String = "picsupp.dll"

    Public Const MAXLENGTH_COD_INT_AMM As Integer = 20
    Public Const MAXLENGTH_ANNO_INTERV As Integer = 4
    Public Const MAXLENGTH_COD_ISTAT As Integer = 9
    Public Const MAXLENGTH_COD_DESC_INTERV As Integer = 200
    Public Const MAXLENGTH_NOME_RPROC As Integer = 20
    Public Const MAXLENGTH_COGNOME_RPROC As Integer = 20
    ''' <summary>
    ''' Matches the 16 characters IsCodFisc requires.
    ''' </summary>
    Public Const MAXLENGTH_CODFISC_RPROC As Integer = 16
    Public Const MAXLENGTH_DESC_IMMOBILE As Integer = 200

    Public Const SLEEP_TIME_IMP_INT As Integer = 350
    '#####################################

#Region " ShowErr "
    Public Sub ShowErr(ByVal lngErrNumber As Long, ByVal strErrSource As String, _
    ByVal strErrDescription As String)

        Dim strErrMsg As String

        ' Lines are joined by LF then CR, in that order.
        strErrMsg = "Errore n°: " & lngErrNumber & vbLf & Chr(13) & _
                     "Source: " & strErrSource & vbLf & Chr(13) & _
                     "Descrizione: " & strErrDescription

        MsgBox(strErrMsg, MsgBoxStyle.Critical, "Errore...")

    End Sub
#End Region

    Public Sub ShowAlert(ByVal strAlert As String)

        MsgBox(strAlert, MsgBoxStyle.Exclamation, "Attenzione!")

    End Sub

#Region " GetMoneyFromDecToString "
    ''' <summary>
    ''' Result uses "." as decimal mark and no grouping, given strDecSeparator is the separator CStr
    ''' used: under ",", 1234.5 gives "1234,5" then "1234.5". Any other separator returns "".
    ''' </summary>
    Public Function GetMoneyFromDecToString(ByVal decValore As Decimal, _
           ByVal strDecSeparator As String) As String

        '	Notes:	Formatta un decimale in formato stringa separando i decimali
        '			mediante un carattere "," (virgola) o "." (punto)		
        Dim strValore As String

        strValore = CStr(decValore)

        Select Case strDecSeparator
            Case "."
                strValore = strValore.Replace(",", "")
                Return strValore
            Case ","
                strValore = strValore.Replace(".", "")
                strValore = strValore.Replace(",", ".")
                Return strValore
            Case Else
                Return ""
        End Select

    End Function
#End Region

#Region " GetMoneyFromStringToDec "
    Public Function GetMoneyFromStringToDec(ByVal strValore As String, _
           ByVal strDecSysSeparator As String) As Decimal

        '	Notes:	Converte in decimale il valore stringa strValore che è formattato 
        '           separando i decimali mediante il carattere strDecSysSeparator (che 
        '           rappresenta il valore corrente del separatore decimale nelle impostazioni 
        '           internazionali di Windows)

        On Error GoTo Err_
        ' Input is read in GetMoneyForUser form, "." grouping thousands and "," for decimals:
        ' "1.234,50" becomes 1234.50 under either system separator.
        Select Case strDecSysSeparator
            Case "."
                ' "0,00" skips conversion and leaves the function returning 0.
                If strValore <> "0,00" Then
                    strValore = strValore.Replace(".", "")
                    strValore = strValore.Replace(",", ".")
                    Return CDec(strValore)
                End If
            Case ","
                strValore = strValore.Replace(".", "")
                Return CDec(strValore)
            Case Else
                ' An unknown separator gives 0 with no error raised.
                Return 0
        End Select

        Exit Function

Err_:
        ' Any conversion failure, an empty string included, surfaces as ERR_NOT_NUMBER.
        Err.Raise(ERR_NOT_NUMBER, "MCommon.GetMoneyFromStringToDec", DESC_ERR_NOT_NUMBER)

    End Function
#End Region

#Region " GetMoneyForDB "
    ''' <summary>
    ''' Input grouping follows the system separator: "1,234.50" under ".", "1.234,50" under ",".
    ''' Grouping is dropped and the decimal mark becomes the database one, so both give "1234,50"
    ''' for a "," database. Unknown separators give "".
    ''' </summary>
    Public Function GetMoneyForDB(ByVal strImporto As String, _
               ByVal strDecDBSeparator As String, _
               ByVal strDecSysSeparator As String) As String

        '	Notes:	Restituisce la stringa strImporto (formattata separando i decimali con 
        '           il carattere strDecSysSeparator, rappresentante il valore corrente del 
        '           separatore decimale nelle impostazioni internazionali di Windows) 
        '           convertendola in vista della scrittura nel database access (che adotta 
        '           il carattere strDecDBSeparator per separare i decimali)
        Select Case strDecSysSeparator
            Case "."
                Select Case strDecDBSeparator
                    Case "."
                        strImporto = strImporto.Replace(",", "")
                        Return strImporto
                    Case ","
                        strImporto = strImporto.Replace(",", "")
                        strImporto = strImporto.Replace(".", ",")
                        Return strImporto
                    Case Else
                        Return ""
                End Select
            Case ","
                Select Case strDecDBSeparator
                    Case "."
                        strImporto = strImporto.Replace(".", "")
                        strImporto = strImporto.Replace(",", ".")
                        Return strImporto
                    Case ","
                        strImporto = strImporto.Replace(".", "")
                        Return strImporto
                    Case Else
                        Return ""
                End Select
            Case Else
                Return ""
        End Select

    End Function
#End Region

#Region " GetMoneyForUser "
    Public Function GetMoneyForUser(ByVal decImporto As Decimal) As String

        '	Notes:	Formatta un decimale in formato stringa separando i decimali
        '			mediante un carattere "," (virgola). Quindi, si suppone che l'importo
        '			sia stato formattato in vista della scrittura nel database.

        Dim strDec As Object
        Dim strPt As Object
        Dim strImporto As Object
        Dim iLenImporto As Object
        Dim iPosVirgola As Object

        ' Result groups thousands with "." and marks decimals with "," whatever the system
        ' separator: 1234567.5 gives "1.234.567,5". Decimals are not padded; only whole values get
        ' ",00".
        strImporto = CStr(decImporto)
        strImporto = Replace(strImporto, ".", ",")
        iLenImporto = Len(strImporto)
        iPosVirgola = InStr(1, strImporto, ",")

        If iPosVirgola = 0 Then
            strDec = ",00"
        Else
            strDec = "," & Right(strImporto, iLenImporto - iPosVirgola)
            strImporto = Left(strImporto, iPosVirgola - 1)
        End If

        ' Takes three digits at a time from the right; strPt starts as Nothing, which compares
        ' equal to "".
        While Len(strImporto) > 3
            If strPt = "" Then
                strPt = Right(strImporto, 3)
            Else
                strPt = Right(strImporto, 3) & "." & strPt
            End If
            strImporto = Left(strImporto, Len(strImporto) - 3)
        End While

        If strPt = "" Then
            strImporto = strImporto & strDec
        Else
            strImporto = strImporto & "." & strPt & strDec
        End If

        Return strImporto

    End Function

#End Region

#Region " Apici "
    ''' <summary>
    ''' For text placed between single quotes in SQL: "l'anno" becomes "l''anno".
    ''' </summary>
    Public Function Apici(ByVal stringa As String) As String
        '	Notes:	raddoppia il carattere "'"	

        Return Replace(stringa, "'", "''")

    End Function
#End Region

#Region " IsCodFisc "
    '-----------------------------------------------------------------------
    '	Funzione che controllo la correttezza del codice fiscale
    '-----------------------------------------------------------------------
    Public Function IsCodFisc(ByVal cod_fisc As String) As Boolean

        On Error GoTo Err_

        Dim i As Integer
        Dim Elemento As String
        Dim Risultato As Boolean

        Risultato = True

        ' Only the pattern is checked: 16 characters, letters at 1-6, 9, 12 and 16, digits
        ' elsewhere; lowercase passes. Empty input fails here.
        If Len(cod_fisc) <> 16 Then
            IsCodFisc = False
            Exit Function
        End If

        For i = 1 To 16
            Elemento = Mid(cod_fisc, i, 1)
            Select Case i
                Case 1, 2, 3, 4, 5, 6, 9, 12, 16
                    If (Elemento >= "a" And Elemento <= "z") _
                            Or (Elemento >= "A" And Elemento <= "Z") Then
                    Else
                        Risultato = False
                    End If
                Case 7, 8, 10, 11, 13, 14, 15
                    If (Elemento >= "0" And Elemento <= "9") Then
                    Else
                        Risultato = False
                    End If
                Case Else
            End Select
        Next i

        IsCodFisc = Risultato
        Exit Function

Err_:
        IsCodFisc = False
        ShowErr(Err.Number, "MCommon.IsCodFisc", Err.Description)

    End Function
#End Region

#Region " GetStringForXML "
    Public Function getStringForXML(ByVal strString As String) As String

        '- 15/06/2005: Gestione caratteri speciali per XML.
        strString = Replace(strString, "&", "&#38;")
        strString = Replace(strString, "<", "&lt;")
        strString = Replace(strString, ">", "&gt;")
        ' Its "&" is already escaped above.
        strString = Replace(strString, "&#38;nbsp;", "&#160;")

        Return strString

    End Function
#End Region

#Region "ShowSplash"
    ''' <summary>
    ''' Sleep blocks the calling thread for the whole wait; Close then runs FSplash_Closing, which
    ''' waits again.
    ''' </summary>
    Public Sub ShowSplash()

        On Error GoTo Err_

        Dim frmSplash As FSplash

        frmSplash = New FSplash
        frmSplash.Show()
        ' Lets the splash map and paint before the wait below blocks the UI thread.
        Application.DoEvents()

        'attende 3 secondi e poi procede
        sleep(SPLASH_SLEEP_TIME)
        frmSplash.Close()

        Exit Sub

Err_:
        ShowErr(Err.Number, "MCommon.ShowSplash", Err.Description)

    End Sub
#End Region

#Region " GetDBSeparator "
    ''' <summary>
    ''' Returns "" on any failure, after showing the error.
    ''' </summary>
    Private Function GetDBSeparator() As String

        '   Notes:  Funzione che restituisce il carattere utilizzato in "Support.mdb"
        '           per separare le cifre decimali nei valori monetari.

        On Error GoTo Err_

        Dim objDataLayer As CDatalayer

        objDataLayer = New CDatalayer
        GetDBSeparator = objDataLayer.GetDBDecimalSeparator()

        objDataLayer = Nothing

        Exit Function

Err_:
        GetDBSeparator = ""

        ShowErr(Err.Number, "MCommon.GetDBSeparator", Err.Description)

    End Function
#End Region

#Region " SetSetupValue "
    Public Sub SetSetupValue()

        '   Notes:	Imposta alcune variabili globali (funzione chiamata in FMain durante
        '			l'evento Load del form)

        On Error GoTo Err_
        m_db_separator = GetDBSeparator()
        m_sys_separator = GetSysSeparator()

        Exit Sub

Err_:
        ' Resume Next carries on with the following assignment, so a failure in one lookup does
        ' not skip the other.
        Resume Next

	End Sub
#End Region

#Region " GetSysSeparator "
	Private Function GetSysSeparator() As String

		'	Notes: funzione che restituisce il carattere separatore decimale
		'	       corrente  nelle impostazioni di Windows

		On Error GoTo Err_
		' CStr follows the current culture, so formatting 1.5 reveals the decimal mark; any other
		' result gives "".
		Select Case CStr(1.5)
			Case "1,5"
				Return ","
			Case "1.5"
				Return "."
			Case Else
				Return ""
		End Select

		Exit Function
Err_:
		GetSysSeparator = ""
		ShowErr(Err.Number, "MCommon.GetSysSeparator", Err.Description)
	End Function
#End Region

#Region " IsANumber "
    Public Function IsANumber(ByVal strNumber As String, _
                                ByVal strDecSysSeparator As String) As Boolean

        '	Notes:	restituisce true se la stringa strNumber è in formato numerico, 
        '           false altrimenti
        Dim dec As Decimal

        ' Relies on GetMoneyFromStringToDec raising; with a separator other than "." or ","
        ' nothing is converted and every string passes.
        On Error Resume Next
        dec = GetMoneyFromStringToDec(strNumber, strDecSysSeparator)

        If Err.Number = 0 Then
            Return True
        Else
            Return False
        End If

    End Function
#End Region

#Region " GetVersionId "
    Public Function GetVersionId() As String

        '   Notes:  ritorna la stringa della versione del prodotto cosi' come
        '           definita nelle proprietà dell'assemblato.
        '           La stringa ha formato:  1.XX.XX.XX
        '           e dunque viene troncata per avere solo:   1.XX.XX

        On Error GoTo Err_

        'variabili
        Dim strProductVersion As String
        Dim lngI As Long
        Dim lngCounterPt As Long
        Dim strAppVersion As String

        'salva la stringa della versione del prodotto presa dall'assemblato
        strProductVersion = Application.ProductVersion

        strAppVersion = ""
        lngI = 0
        lngCounterPt = 0

        While ((lngI < Len(strProductVersion)) And (lngCounterPt < PRECISION_VERSION_ID))

            If strProductVersion(lngI) = "." Then
                'incrementa il counter dei punti trovati
                lngCounterPt = lngCounterPt + 1
                'controlla se il counter dei punti ha ragginto la precsione possibile
                If lngCounterPt < PRECISION_VERSION_ID Then
                    strAppVersion = strAppVersion & "."
                End If
            Else
                strAppVersion = strAppVersion & strProductVersion(lngI)
            End If
            'incrementa indice
            lngI = lngI + 1

        End While

        Return strAppVersion

Err_:
        GetVersionId = ""
        ShowErr(Err.Number, "MCommon.GetVersionId", Err.Description)

    End Function
#End Region

#Region " GetStringForHTML "
    Public Function GetStringForHTML(ByVal strStringa As String) As String

        '   Notes:  decodifica caratteri accentati in HTML equivalente, per consentirne
        '           la visualizzazione all' interno di TextBox in pagine web

        On Error GoTo Err_

        strStringa = Replace(strStringa, "°", "&deg;")
        strStringa = Replace(strStringa, "à", "&agrave;")
        strStringa = Replace(strStringa, "è", "&egrave;")
        strStringa = Replace(strStringa, "é", "&eacute;")
        strStringa = Replace(strStringa, "ì", "&igrave;")
        strStringa = Replace(strStringa, "ò", "&ograve;")
        strStringa = Replace(strStringa, "ù", "&ugrave;")
        strStringa = Replace(strStringa, "€", "&euro;")

        Return strStringa

Err_:
        ShowErr(Err.Number, "MCommon.GetStringForHTML", Err.Description)
        Return ""
    End Function
#End Region

    ''' <summary>
    ''' File.Exists returns False rather than throwing for an empty or malformed path.
    ''' </summary>
    Public Function ExistFile(ByVal strFilePath As String) As Boolean

        'Notes:     Verifica l'esistenza del file specificato

        On Error GoTo Err_

        'restituisce TRUE se il file esiste, FALSE altrimenti
        Return System.IO.File.Exists(strFilePath)

Err_:
        ExistFile = False
        ShowErr(Err.Number, "CDatalayer.ExistFile", Err.Description)

    End Function

#Region " IsPartitaIva "
	Public Function IsPartitaIva(ByVal strIva As String) As Boolean
        On Error GoTo Err_

		Dim i As Integer
        Dim Elemento As String
        Dim risultato As Boolean

        Risultato = True

        ' Only length 11 and all digits are checked; a non-digit clears the result but the loop
        ' still runs to the end.
        If Len(strIva) <> 11 Then
            IsPartitaIva = False
            Exit Function
        End If

        For i = 1 To 11
            Elemento = Mid(strIva, i, 1)
            If (Elemento >= "0" And Elemento <= "9") Then
            Else
                Risultato = False
            End If
        Next i

        IsPartitaIva = Risultato
        Exit Function

Err_:
        IsPartitaIva = False
        ShowErr(Err.Number, "MCommon.IsPartitaIva", Err.Description)

    End Function
#End Region

End Module

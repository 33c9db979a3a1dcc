''' <summary>
''' Lets the user pick an ISTAT code through three cascading combos for regions, provinces and
''' municipalities. In the nine-character code, characters 1-3 hold the region, 4-6 the province and
''' 7-9 the municipality. Each list is loaded from CDatalayer with an extra "- seleziona -" row
''' whose value is the parent's full code, so choosing that row keeps the level above. Every
''' selection change writes the deepest chosen code into m_cod_istat. On load the combos are preset
''' from a passed code or from the last saved settings, and after the dialog closes the caller reads
''' the result with GetCodIstat.
''' </summary>
Public Class FSelCodIstat
    Inherits System.Windows.Forms.Form
#Region ""

    'MEMBER VARIABLES
    '----------------

    Private m_cod_istat As String = "" 'Memorizza il codice istat selezionato
    Private m_old_cod_istat As String = "" 'Codice istat passato dalla form chiamante
    Private m_CDatalayer As CDatalayer
    ''' <summary>
    ''' An empty code makes the load fall back to the selections stored by the last save.
    ''' </summary>
    Public Sub New(ByVal strCodIstat As String)
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        m_old_cod_istat = strCodIstat
    End Sub

#End Region


    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        On Error GoTo ErrorHandler

        ' The settings go to the VB registry store under the product name, and FSelCodIstat_Load
        ' reads them back the next time the form opens.
        SaveSetting(Application.ProductName, "Settings", "LAST_REG_SELECTED", regioni.SelectedValue)
        ' A list that was never filled has no value: it is stored as "", which stops the cascade.
        SaveSetting(Application.ProductName, "Settings", "LAST_PROV_SELECTED", If(province.SelectedValue, ""))
        SaveSetting(Application.ProductName, "Settings", "LAST_COM_SELECTED", If(comuni.SelectedValue, ""))
        ' Close ends the modal dialog; a form shown with ShowDialog is not disposed by Close, so the
        ' caller can still read the choice through GetCodIstat. Cancelling clears it first.
        Me.Close()

        Exit Sub
ErrorHandler:
        ShowErr(Err.Number, "FSelCodIstat.btnSave_Click", Err.Description)
    End Sub
    ''' <summary>
    ''' Meant to be called after the dialog closes. A fresh CDatalayer looks up the description,
    ''' which is handed back through the ByRef argument. If anything fails, ShowErr runs and the
    ''' function returns Nothing instead of a code.
    ''' </summary>
    Public Function GetCodIstat(ByRef strDescComune As String) As String
        'Restituisce il codice istat impostato alla chiusura
        On Error GoTo ErrorHandler
        m_CDatalayer = New CDatalayer
        strDescComune = m_CDatalayer.GetDescComune(m_cod_istat)
        m_CDatalayer = Nothing
        Return m_cod_istat

        Exit Function
ErrorHandler:
        ShowErr(Err.Number, "FSelCodIstat.GetCodIstat", Err.Description)
    End Function
    Private Sub btnAnnull_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnnull.Click
        On Error GoTo ErrorHandler

        ' Clearing the code before closing makes a later GetCodIstat return an empty code, so the
        ' caller can tell a cancel from a choice.
        m_cod_istat = ""
        Me.Close()
        Exit Sub
ErrorHandler:
        ShowErr(Err.Number, "FSelCodIstat.btnAnnull_Click", Err.Description)
    End Sub

    Private Sub FSelCodIstat_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrorHandler
        ' Regions are loaded first, and the two lower combos stay disabled until a real region or
        ' province is chosen.
        GetRegioni()
        province.Enabled = False
        comuni.Enabled = False

        If m_old_cod_istat <> "" Then 'Carica la vecchia selez.
            ' The parent codes are derived by zeroing the lower parts, so a passed "123456789"
            ' gives region "123000000" and province "123456000".
            LoadLastCodIstat(Mid(m_old_cod_istat, 1, 3) & "000000", Mid(m_old_cod_istat, 1, 6) & "000", m_old_cod_istat)
        Else
            'Carica l'ultima selez.
            LoadLastCodIstat(GetSetting(Application.ProductName, "Settings", "LAST_REG_SELECTED", ""), GetSetting(Application.ProductName, "Settings", "LAST_PROV_SELECTED", ""), GetSetting(Application.ProductName, "Settings", "LAST_COM_SELECTED", ""))
        End If

        Exit Sub
ErrorHandler:
        ShowErr(Err.Number, "FSelCodIstat.FSelCodIstat_Load", Err.Description)
    End Sub
    Private Sub GetRegioni()
        'Carica le regioni nella relativa combo della form
        On Error GoTo ErrorHandler
        Dim objRow(1) As Object
        Dim objDataSet As DataSet
        m_CDatalayer = New CDatalayer
        ' The placeholder row has a region part of "000", which regioni_SelectedValueChanged reads
        ' as no region, so the provinces stay disabled.
        objRow(0) = "000000000"
        objRow(1) = "- seleziona -"
        objDataSet = m_CDatalayer.GetRegioni
        objDataSet.Tables(0).Rows.Add(objRow)

        'Carica la combo...
        regioni.DisplayMember = "denominazione"
        regioni.ValueMember = "cod_istat"
        regioni.DataSource = objDataSet.Tables(0)
        regioni.SelectedValue = "000000000"
        'Chiude le risorse...
        m_CDatalayer = Nothing
        objDataSet = Nothing

        Exit Sub
ErrorHandler:
        ShowErr(Err.Number, "FSelCodIstat.GetRegioni", Err.Description)
    End Sub

    Private Sub regioni_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles regioni.SelectedValueChanged

        On Error GoTo ErrorHandler

        ' Another region empties the lists below it, so that none keeps a place of the one before.
        province.DataSource = Nothing
        comuni.DataSource = Nothing
        ' The region code becomes the current result even if no province is picked afterwards.
        m_cod_istat = regioni.SelectedValue
        If Not m_cod_istat Is Nothing Then
            ' For region "123000000", the provinces of "123" are loaded with a placeholder row
            ' valued "123000000". That row is then selected, so m_cod_istat stays the region code
            ' until a real province is picked.
            If Mid(m_cod_istat, 1, 3) <> "000" Then
                GetProvince(Mid(m_cod_istat, 1, 3), m_cod_istat)
                province.SelectedValue = regioni.SelectedValue
                m_cod_istat = province.SelectedValue
                province.Enabled = True
            Else
                province.Enabled = False
            End If
        End If

        ' Any region change leaves the municipalities disabled until a province is chosen.
        comuni.Enabled = False

        Exit Sub
ErrorHandler:
        ShowErr(Err.Number, "FSelCodIstat.regioni_SelectedValueChanged", Err.Description)
    End Sub
    Private Sub GetProvince(ByVal strCodRegione As String, ByVal strFullCod As String)

        'Carica le province della regione indicata con il parametro
        On Error GoTo ErrorHandler

        Dim objRow(1) As Object
        Dim objDataSet As DataSet

        m_CDatalayer = New CDatalayer
        ' The placeholder carries the parent's full code, so its province part is "000" and
        ' province_SelectedValueChanged treats it as no province.
        objRow(0) = strFullCod
        objRow(1) = "- seleziona -"
        objDataSet = m_CDatalayer.GetProvince(strCodRegione)
        objDataSet.Tables(0).Rows.Add(objRow)

        'Carica la combo...
        province.DisplayMember = "denominazione"
        province.ValueMember = "cod_istat"
        province.DataSource = objDataSet.Tables(0)
        province.SelectedValue = strFullCod
        'Chiude le risorse...
        m_CDatalayer = Nothing
        objDataSet = Nothing

        Exit Sub
ErrorHandler:
        ShowErr(Err.Number, "FSelCodIstat.GetProvince", Err.Description)
    End Sub
    Private Sub GetComuni(ByVal strCodRegione As String, ByVal strCodProvincia As String, ByVal strFullCod As String)

        'Carica i comuni della provincia indicata con i parametri
        On Error GoTo ErrorHandler

        Dim objRow(1) As Object
        Dim objDataSet As DataSet

        m_CDatalayer = New CDatalayer
        objRow(0) = strFullCod
        objRow(1) = "- seleziona -"
        objDataSet = m_CDatalayer.GetComuni(strCodRegione, strCodProvincia)
        objDataSet.Tables(0).Rows.Add(objRow)

        'Carica la combo...
        comuni.DisplayMember = "denominazione"
        comuni.ValueMember = "cod_istat"
        comuni.DataSource = objDataSet.Tables(0)

        'Chiude le risorse...
        m_CDatalayer = Nothing
        objDataSet = Nothing
        ' The placeholder, which carries the province code, is selected after binding, so
        ' m_cod_istat reads back the province code until a municipality is picked.
        comuni.SelectedValue = strFullCod
        Exit Sub
ErrorHandler:
        ShowErr(Err.Number, "FSelCodIstat.GetComuni", Err.Description)
    End Sub
    Private Sub province_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles province.SelectedValueChanged
        On Error GoTo ErrorHandler

        ' Another province empties the list of municipalities, so that none of the one before is kept.
        comuni.DataSource = Nothing
        m_cod_istat = province.SelectedValue
        If Not m_cod_istat Is Nothing Then
            ' A province part of "000" means the placeholder, that is, only a region. For example,
            ' "123456000" loads the municipalities of region "123" and province "456".
            If Mid(m_cod_istat, 4, 3) <> "000" Then
                GetComuni(Mid(m_cod_istat, 1, 3), Mid(m_cod_istat, 4, 3), m_cod_istat)
                comuni.SelectedValue = province.SelectedValue
                m_cod_istat = comuni.SelectedValue
                comuni.Enabled = True
            Else
                comuni.Enabled = False
            End If
        End If

        Exit Sub
ErrorHandler:
        ShowErr(Err.Number, "FSelCodIstat.province_SelectedValueChanged", Err.Description)
    End Sub

    Private Sub comuni_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comuni.SelectedValueChanged
        On Error GoTo ErrorHandler

        ' Picking the placeholder gives back the province code, so the result stays at the
        ' province level.
        m_cod_istat = comuni.SelectedValue

        Exit Sub
ErrorHandler:
        ShowErr(Err.Number, "FSelCodIstat.province_SelectedValueChanged", Err.Description)
    End Sub

    ''' <summary>
    ''' Each key press is marked as handled, so typing cannot change the selection; the same holds
    ''' for the other two combos.
    ''' </summary>
    Private Sub regioni_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles regioni.KeyPress
        e.Handled = True
    End Sub

    Private Sub province_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles province.KeyPress
        e.Handled = True
    End Sub

    Private Sub comuni_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles comuni.KeyPress
        e.Handled = True
    End Sub
    ''' <summary>
    ''' Presets the levels top down, each only when the level above is non-empty, since each combo's
    ''' list is loaded from the code above it. The save button is enabled only when the municipality
    ''' part of the last code is not "000"; otherwise its state is left unchanged.
    ''' </summary>
    Private Sub LoadLastCodIstat(ByVal strReg As String, ByVal strProv As String, ByVal strCom As String)
        On Error GoTo ErrorHandler

        'Inizializza le combo alle previe selezioni
        If strReg <> "" Then
            m_cod_istat = strReg
            regioni.SelectedValue = strReg
            GetProvince(Mid(m_cod_istat, 1, 3), m_cod_istat)
            If strProv <> "" Then
                m_cod_istat = strProv
                province.SelectedValue = strProv
                province.Enabled = True
                GetComuni(Mid(m_cod_istat, 1, 3), Mid(m_cod_istat, 4, 3), m_cod_istat)
                If strCom <> "" Then
                    m_cod_istat = strCom
                    comuni.SelectedValue = strCom
                    comuni.Enabled = True
                    If Mid(m_cod_istat, 7, 3) <> "000" Then
                        btnSave.Enabled = True
                    End If
                End If
            End If
        End If
        Exit Sub
ErrorHandler:
        ShowErr(Err.Number, "FSelCodIstat.LoadLastCodIstat", Err.Description)
    End Sub


End Class

' Holds the helper routines and control event handlers for a screen that imports leave (absence)
' movements from a text file. Ausencia checks the MovimentoFrequencia table to see whether an
' employee contract was on leave on a given date. CarregaLocArrayVerba and PreparaDataImportacao
' leave their results in the shared fields LocArrayVerbas and
' LocDiaConverte/LocMesConverte/LocAnoConverte/LocConverteData rather than returning them, so
' callers must read those fields right after each call. The handlers keep the separator,
' header-line and file-name controls consistent with the chosen formatting type. The "Campos" and
' "Importa" toolbar events are passed on to GradeCampos and Executa.
Imports SULibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrImportacaoMvAfastamento
    Inherits SULibrary.SUControlador

    Public WithEvents chkAno4Digitos As SUControls.ISUCheckBox
    ''' <summary>
    ''' Enabled only while the first formatting type (ListIndex 0) is selected, as set by the
    ''' cboTipoFormatacao handlers.
    ''' </summary>
    Public WithEvents txtSeparadorCampo As SUControls.ISUMask
    Public WithEvents cboTabela As SUControls.ISUComboBox
    Public WithEvents cboTipoFormatacao As SUControls.ISUComboBox
    Public WithEvents chkNmCamposPrimeiraLinha As SUControls.ISUCheckBox
    Public WithEvents picPrincipal As SUControls.ISUSSTab
    Public WithEvents txtNMArquivoIntegracao As SUControls.ISUMask

    '######################################################
    Private Function Ausencia(ByVal PMat As Integer, ByVal pseq As Short, ByVal PData As String)
        '######################################################

        Dim locRegistroAfastamento As VBLibrary.DAORecordset

        'variável de retorno
        Ausencia = False

        'verifica se funcionario estava afastado
        glbSQL = "Select * from MovimentoFrequencia"
        ' AND binds tighter than OR, so the filter matches rows that cover the date (DtInicio <=
        ' date and DtFim >= date) or rows with no DtFim at all.
        glbSQL = glbSQL & " where cdMatricula = " & PMat
        glbSQL = glbSQL & " and sqContrato = " & Val(pseq)
        glbSQL = glbSQL & " and (DtInicio <= " & Format6(PData, "mm/dd/yyyy", 0, 0)
        glbSQL = glbSQL & " and (not DtInicio is null"
        glbSQL = glbSQL & " and DtFim >= " & Format6(PData, "mm/dd/yyyy", 0, 0) & ")"
        glbSQL = glbSQL & " or DtFim is null)"

        ' Only the first returned row is examined, and it is re-checked against PData below; the
        ' result stays False when the query returns no row.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snaphot, glbPlataforma, locRegistroAfastamento)) = 0 Then
            If locRegistroAfastamento.EOF = False Then
                If CDate6(PData) >= CDate6(locRegistroAfastamento("dtInicio").Value) Then
                    If IsNull(locRegistroAfastamento("dtFim").Value) Then
                        Ausencia = True
                    Else
                        If CDate6(PData) > CDate6(locRegistroAfastamento("dtFim").Value) Then
                        Else
                            Ausencia = True
                        End If
                    End If
                Else
                    ' A row that starts after PData can only come through the DtFim-is-null branch
                    ' of the query, and it is still counted as an absence here.
                    Ausencia = True
                End If
            End If
            locRegistroAfastamento.Close()
        End If
    End Function

    ''' <summary>
    ''' Builds LocArrayVerbas so that each existing verba code is stored at the index equal to
    ''' itself, which allows a direct lookup by code.
    ''' </summary>
    Private Sub CarregaLocArrayVerba()
        'Cria um array para armazenar o código de verba
        ReDim LocArrayVerbas(0)

        'Carrega o Array com o código das verbas
        glbSQL = "Select * from Verba order by cdVerba Desc"

        ' This call passes no recordset argument, and the rows are read from the shared
        ' glbSnapShot.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snaphot, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                ' Descending order makes the first row the highest cdVerba, so a single ReDim
                ' sizes the array for every code; for codes 3, 7 and 12 the array gets indices 0
                ' to 12. With an empty table it keeps only index 0.
                ReDim LocArrayVerbas(glbSnapShot("cdVerba").Value)
            End If

            Do Until glbSnapShot.EOF
                LocArrayVerbas(glbSnapShot("cdVerba").Value) = glbSnapShot("cdVerba").Value
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()
        End If
    End Sub

    ''' <summary>
    ''' Splits an imported date into day, month and year, either by detecting a separator or by
    ''' fixed positions, and callers read the parts from the Loc...Converte fields.
    ''' </summary>
    Private Function PreparaDataImportacao(ByVal PData As String, ByVal PInicialDia As Short, ByVal PIncialMes As Short, ByVal PInicialAno As Short, ByVal PSeparadorData As String)
        Dim LocLoop As Short
        LocDiaConverte = "0"
        LocMesConverte = "0"
        LocAnoConverte = "0"
        LocConverteData = ""

        'separador
        LocLoop = 1
        Do While LocLoop <= Len6(PData)
            ' Any occurrence of the separator makes the date be parsed as a whole through CDate,
            ' and the position arguments are then ignored.
            If Mid(PData, LocLoop, 1) = PSeparadorData Then
                'formata data pela dd/mm/yyyy
                LocDiaConverte = Day(CDate(Format6(PData, "dd/mm/yyyy", 0, 0)))
                LocMesConverte = Month(CDate(Format6(PData, "dd/mm/yyyy", 0, 0)))
                LocAnoConverte = Year(CDate(Format6(PData, "dd/mm/yyyy", 0, 0)))

                LocConverteData = PData
                Exit Function
            End If
            LocLoop = LocLoop + 1
        Loop
        'Montando data formatada.
        LocDiaConverte = Mid(PData, PInicialDia, PIncialMes - PInicialDia)
        LocMesConverte = Mid(PData, PIncialMes, PInicialAno - PIncialMes)
        LocAnoConverte = Mid(PData, PInicialAno, Len6(PData) - PInicialAno + 1)

        'verifica se lista a data em formato incorreto
        If Trim(LocDiaConverte) = "" Or Trim(LocMesConverte) = "" Or Trim(LocAnoConverte) = "" Then
            ' Clearing all four fields marks the date as invalid; an empty PData also ends here
            ' because Mid returns empty pieces.
            LocConverteData = ""
            LocDiaConverte = ""
            LocMesConverte = ""
            LocAnoConverte = ""
        Else
            LocConverteData = LocDiaConverte & "/" & LocMesConverte & "/" & LocAnoConverte
        End If
    End Function

    '######################################################
    Public Sub cboTabela_Leave()
        '######################################################

        Try

            'verifica validação dos campos obrigatórios
            If supValidaCampo(cboTabela) = False Then
                ' A failed validation leaves before the filled-in check, so supCampoPreenchido
                ' runs only for valid values.
                Exit Sub
            End If

            'verifica se campo esta preenchido
            supCampoPreenchido(cboTabela)

        Catch excp As Exception

            supTrataErro(Err(), vbNullString)

        End Try
    End Sub

    Public Sub cboTipoFormatacao_Change()
        Try
            ' The separator is cleared on every change, so a value typed for the separated format
            ' does not remain after a switch to another format.
            Me.txtSeparadorCampo.Clear()
            txtSeparadorCampo.Enabled = False
            If cboTipoFormatacao.ListIndex = 0 Then
                txtSeparadorCampo.Enabled = True
            End If
        Catch excp As Exception
            supTrataErro(Err(), vbNullString)
        End Try
    End Sub

    Public Sub cboTipoFormatacao_Click()
        Try
            Me.txtSeparadorCampo.Clear()
            txtSeparadorCampo.Enabled = False
            If cboTipoFormatacao.ListIndex = 0 Then
                txtSeparadorCampo.Enabled = True
            End If
        Catch excp As Exception
            supTrataErro(Err(), vbNullString)
        End Try
    End Sub

    '######################################################
    Public Sub cboTipoFormatacao_Leave()
        '######################################################

        Try

            'verifica validação dos campos obrigatórios
            If supValidaCampo(cboTipoFormatacao) = False Then Exit Sub

            ' The header-line option is enabled again on each valid exit, and only the second
            ' formatting type (ListIndex 1) disables it and forces it unchecked.
            If Not supCampoPreenchido(cboTipoFormatacao) Then Exit Sub

            chkNmCamposPrimeiraLinha.Enabled = True
            If cboTipoFormatacao.ListIndex = 1 Then
                chkNmCamposPrimeiraLinha.Enabled = False
                chkNmCamposPrimeiraLinha.Value = System.Windows.Forms.CheckState.Unchecked
            End If

        Catch excp As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Public Sub chkAno4Digitos_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            Select Case KeyCode
                Case 13
                    ' Enter (key code 13) toggles the checkbox between 1 and 0, so it can be
                    ' switched from the keyboard.
                    chkAno4Digitos.Value = If(chkAno4Digitos.Value = 1, 0, 1)
            End Select

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    '######################################################
    Public Sub chkNmCamposPrimeiraLinha_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        '######################################################

        Try
            Select Case KeyCode
                Case 13
                    chkNmCamposPrimeiraLinha.Value = If(chkNmCamposPrimeiraLinha.Value = 1, 0, 1)
            End Select

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    '######################################################
    Public Sub Form_Activate()
        '######################################################

        Try

            ' The first tab is selected only while locPrimeiraVez is True, so later activations
            ' keep the tab the user was on.
            If locPrimeiraVez = True Then
                Call TrocaTab(picPrincipal, 0)
            End If

        Catch excp As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    '######################################################
    Public Sub txtNMArquivoIntegracao_ButtonClick()
        '######################################################

        Dim ArgFlags As Integer, ArgFilter As String, ArgFilterDesc As String, ArgTitle As String
        Dim ArgDefaultExt As Short, ArgFilterIndex As Short, ArgLastDir As String
        Try

            ArgFlags = &H800&
            ArgFilter = "TXT"
            ArgFilterDesc = "*.TXT"
            ArgTitle = "Nome do Arquivo de Integração"
            ArgDefaultExt = 1
            ArgLastDir = "Arquivo de Integração (*.TXT)"
            ArgFilterIndex = 1

            ' A failed or cancelled file selection empties the field, and the chosen path from cmd
            ' is copied only when supAmbienteDesktop returns True.
            If Not Seleciona_Arquivo(ArgFlags, ArgFilter, ArgFilterDesc, ArgTitle, ArgDefaultExt, ArgLastDir, ArgFilterIndex) Then
                Me.txtNMArquivoIntegracao.Clear()
            Else
                If supAmbienteDesktop() = True Then
                    txtNMArquivoIntegracao.Text = cmd.FileName
                End If
            End If

            ' Runs in both branches, after the field is cleared or filled.
            supVoltaCampo(txtNMArquivoIntegracao)

        Catch excp As Exception

            supTrataErro(Err(), vbNullString)

        End Try
    End Sub

    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            ' Event names other than "Campos" and "Importa" are ignored.
            Select Case parEvento
                Case "Campos"
                    Call GradeCampos()
                Case "Importa"
                    Call Executa()
            End Select
        Catch excp As Exception
            ' Unlike the other handlers, errors here are shown as a critical message built from
            ' supRetornaErroTraduzido instead of going through supTrataErro.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
End Class

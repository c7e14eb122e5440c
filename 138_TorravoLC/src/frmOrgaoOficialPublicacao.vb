' Maintains, for one legal-entity supplier, the list of official publication bodies it acts as.
' Each row is keyed by a vigência date and an identifier type, and holds a law number, law date,
' publication date, situation, an optional operation code and, in SP, a site address. Entry flows
' from the supplier field to the vigência, then the identifier, then the law fields. Leaving the
' last visible field writes the values into the in-memory clsOrgaoOficialPublicacao collection,
' and the button bar's Grava persists the whole collection inside a transaction. The grid trgOrgao
' reads its cells from that collection by index, so its row count is reset after every add or
' removal; glfOrgao_ID and many program-wide glb variables carry state between handlers.
Imports VBLibrary
Imports SULibrary
Imports [AS].Comum

Partial Public Class frmOrgaoOficialPublicacao
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Set True in Form_Load and cleared on the first Form_Paint, so supLimpaForm runs once, after
    ''' the form is first drawn, and later repaints leave entered data alone.
    ''' </summary>
    Dim locPrimeiraVez As Boolean
    ''' <summary>
    ''' ID of the record loaded into the edit fields; 0 means the fields describe no stored row.
    ''' subInsereNovoregistro uses it to decide whether dtVigencia may be rewritten, and
    ''' cboSituacao_Leave skips its deactivation check while it is 0.
    ''' </summary>
    Dim glfOrgao_ID As Integer

    ''' <summary>
    ''' Sort suffix appended to the column name on header clicks: empty for ascending, " Desc" for
    ''' descending. It is flipped before each sort, and an unset String compares equal to "" in VB,
    ''' so the very first header click sorts descending.
    ''' </summary>
    Dim glfOrdernacao As String

    ''' <summary>
    ''' In-memory collection of the supplier's publication-body rows with a current position (Index)
    ''' that the grid, the edit fields and the save all move; created in Form_Load and filled for a
    ''' supplier in mskcdFornecedor_Leave.
    ''' </summary>
    Private glfOrgaoOficial As clsOrgaoOficialPublicacao
    ''' <summary>
    ''' Supplier accepted in mskcdFornecedor_Leave; subCarregaForm reads its document number, name,
    ''' state registration and UF from here.
    ''' </summary>
    Private glfFornecedor As clsFornecedor
    ''' <summary>
    ''' Catalogue of identifier types for the prefeitura's UF, loaded in Form_Load;
    ''' subInsereNovoregistro positions it on the chosen code before copying code, description and
    ''' PKID into the row.
    ''' </summary>
    Private glfTipoOrgao As clsTipoOrgaoOficialPublicacao


    ''' <summary>
    ''' Grid column indexes used by Fetch, FetchToolTip and header sorting; Endereco = 7 is also the
    ''' column Form_Load hides outside SP.
    ''' </summary>
    Friend Enum Enu_Orgao
        Identificador = 1
        dtVigencia = 2
        nrLei = 3
        dtLei = 4
        dtpublicacao = 5
        Situacao = 6
        Endereco = 7
    End Enum


    ''' <summary>
    ''' Enables (parValor True) or disables the vigência field and its calendar button, and with
    ''' parGrupo 0 also every detail field; parGrupo 1 touches only the vigência pair, which is how
    ''' mskcdFornecedor_Leave opens just the first step. Outside SP the site field is set enabled
    ''' whatever parValor is.
    ''' </summary>
    Private Sub DesabilitaCampos(ByVal parValor As Boolean, Optional parGrupo As Int16 = 0)
        Try
            mskDtVigencia.Enabled = parValor
            flbCalendario.Enabled = parValor

            If (parGrupo = 0) Then
                'Habilita ou desabilita Campos relacionados a vigencia
                lblIdentificador.Enabled = parValor
                cboIdentificador.Enabled = parValor
                lblSituacao.Enabled = parValor
                cboSituacao.Enabled = parValor
                mskCodigoOperacao.Enabled = parValor
                mskNroLei.Enabled = parValor
                mskDtLei.Enabled = parValor
                mskDtPublicacaoLei.Enabled = parValor
                If glbPrefeitura.sgUF = "SP" Then
                    mskDsEnderecoSite.Enabled = parValor
                Else
                    mskDsEnderecoSite.Enabled = True
                End If

            End If

        Catch Ex As Exception
            ' Handlers in this form show any exception through supSMsgBox with style 16 instead of
            ' letting it propagate.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True as soon as any Divulgacao or DivulgacaoContrato row uses the supplier code in
    ''' one of the organ columns together with the same vigência date. The chain tries the columns
    ''' one by one and the first match ends the search, so later queries are not run. False means no
    ''' match was found or a recordset could not be opened.
    ''' </summary>
    Private Function FunVerificaRegistrosRelacionados() As Boolean
        Try
            Dim Rst As DAORecordset

            FunVerificaRegistrosRelacionados = False
            ' The supplier code typed in mskcdfornecedor is the value compared with each organ
            ' column; Val turns a blank field into 0.
            glbSQL = "SELECT cdDiarioOficial " & _
                     "FROM Divulgacao " & _
                     "WHERE cdDiarioOficial = " & Val(mskcdfornecedor.Text)

            ' The #...# delimiters mark the vigência as a date literal, and the year-first order
            ' leaves day and month unambiguous; every query in the chain builds it the same way.
            glbSQL = glbSQL & _
                     " AND dtVigenciaDiarioOficial = #" & VB6Methods.Format6(mskDtVigencia.Text, "yyyy/mm/dd", 0, 0) & "#"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma, Rst) Then
                Exit Function
            End If

            ' EOF right after opening means no row matched, so the next table and column pair is
            ' tried.
            If Not Rst.EOF Then
                FunVerificaRegistrosRelacionados = True
            Else
                glbSQL = "SELECT cdJornalGrandeCirculacao " & _
                         "FROM Divulgacao " & _
                         "WHERE cdJornalGrandeCirculacao = " & Val(mskcdfornecedor.Text)

                glbSQL = glbSQL & _
                         " AND dtVigenciaJornalGrandeCirculacao = #" & VB6Methods.Format6(mskDtVigencia.Text, "yyyy/mm/dd", 0, 0) & "#"

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma, Rst) Then
                    Exit Function
                End If

                If Not Rst.EOF Then
                    FunVerificaRegistrosRelacionados = True
                Else
                    glbSQL = "SELECT cdJornalLocal " & _
                             "FROM Divulgacao " & _
                             "WHERE cdJornalLocal = " & Val(mskcdfornecedor.Text)

                    glbSQL = glbSQL & _
                             " AND dtVigenciaJornalLocal = #" & VB6Methods.Format6(mskDtVigencia.Text, "yyyy/mm/dd", 0, 0) & "#"

                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma, Rst) Then
                        Exit Function
                    End If

                    If Not Rst.EOF Then
                        FunVerificaRegistrosRelacionados = True
                    Else
                        glbSQL = "SELECT cdMuralPublico " & _
                                 "FROM Divulgacao " & _
                                 "WHERE cdMuralPublico = " & Val(mskcdfornecedor.Text)

                        glbSQL = glbSQL & _
                                 " AND dtVigenciaMuralPublico = #" & VB6Methods.Format6(mskDtVigencia.Text, "yyyy/mm/dd", 0, 0) & "#"

                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma, Rst) Then
                            Exit Function
                        End If

                        If Not Rst.EOF Then
                            FunVerificaRegistrosRelacionados = True
                        Else
                            glbSQL = "SELECT cdOrgaoOficial " & _
                                     "FROM Divulgacao " & _
                                     "WHERE cdOrgaoOficial = " & Val(mskcdfornecedor.Text)

                            glbSQL = glbSQL & _
                                     " AND dtVigenciaOrgaoOficial = #" & VB6Methods.Format6(mskDtVigencia.Text, "yyyy/mm/dd", 0, 0) & "#"

                            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma, Rst) Then
                                Exit Function
                            End If

                            If Not Rst.EOF Then
                                FunVerificaRegistrosRelacionados = True
                            Else
                                glbSQL = "SELECT cdOrgaoOficialEletronico " & _
                                         "FROM Divulgacao " & _
                                         "WHERE cdOrgaoOficialEletronico = " & Val(mskcdfornecedor.Text)

                                glbSQL = glbSQL & _
                                         " AND dtVigenciaOrgaoOficialEletronico = #" & VB6Methods.Format6(mskDtVigencia.Text, "yyyy/mm/dd", 0, 0) & "#"

                                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma, Rst) Then
                                    Exit Function
                                End If

                                If Not Rst.EOF Then
                                    FunVerificaRegistrosRelacionados = True
                                Else
                                    glbSQL = "SELECT cdOrgaoOficialEstado " & _
                                             "FROM Divulgacao " & _
                                             "WHERE cdOrgaoOficialEstado = " & Val(mskcdfornecedor.Text)

                                    glbSQL = glbSQL & _
                                             " AND dtVigenciaOrgaoOficialEstado = #" & VB6Methods.Format6(mskDtVigencia.Text, "yyyy/mm/dd", 0, 0) & "#"

                                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma, Rst) Then
                                        Exit Function
                                    End If

                                    If Not Rst.EOF Then
                                        FunVerificaRegistrosRelacionados = True
                                    Else
                                        glbSQL = "SELECT cdDiarioAssembleia " & _
                                                 "FROM Divulgacao " & _
                                                 "WHERE cdDiarioAssembleia = " & Val(mskcdfornecedor.Text)

                                        glbSQL = glbSQL & _
                                                 " AND dtVigenciaDiarioAssembleia = #" & VB6Methods.Format6(mskDtVigencia.Text, "yyyy/mm/dd", 0, 0) & "#"

                                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma, Rst) Then
                                            Exit Function
                                        End If

                                        If Not Rst.EOF Then
                                            FunVerificaRegistrosRelacionados = True
                                        Else
                                            glbSQL = "SELECT cdDiarioOficialTribunal " & _
                                                     "FROM Divulgacao " & _
                                                     "WHERE cdDiarioOficialTribunal = " & Val(mskcdfornecedor.Text)

                                            glbSQL = glbSQL & _
                                                     " AND dtVigenciaDiarioElecTribConta = #" & VB6Methods.Format6(mskDtVigencia.Text, "yyyy/mm/dd", 0, 0) & "#"

                                            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma, Rst) Then
                                                Exit Function
                                            End If

                                            If Not Rst.EOF Then
                                                FunVerificaRegistrosRelacionados = True
                                            Else

                                                glbSQL = "SELECT cdDiarioJustica " & _
                                                         "FROM Divulgacao " & _
                                                         "WHERE cdDiarioJustica = " & Val(mskcdfornecedor.Text)

                                                glbSQL = glbSQL & _
                                                         " AND dtVigenciaDiarioJustica = #" & VB6Methods.Format6(mskDtVigencia.Text, "yyyy/mm/dd", 0, 0) & "#"

                                                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma, Rst) Then
                                                    Exit Function
                                                End If

                                                If Not Rst.EOF Then
                                                    FunVerificaRegistrosRelacionados = True
                                                Else

                                                    ' Having found nothing in Divulgacao, the chain
                                                    ' moves on to DivulgacaoContrato and checks the
                                                    ' organ columns of that table in the same way.
                                                    glbSQL = "SELECT cdOrgao " & _
                                                             "FROM DivulgacaoContrato " & _
                                                             "WHERE cdOrgao = " & Val(mskcdfornecedor.Text)

                                                    glbSQL = glbSQL & _
                                                             " AND DtVigenciaOrgao = #" & VB6Methods.Format6(mskDtVigencia.Text, "yyyy/mm/dd", 0, 0) & "#"

                                                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma, Rst) Then
                                                        Exit Function
                                                    End If

                                                    If Not Rst.EOF Then
                                                        FunVerificaRegistrosRelacionados = True
                                                    Else
                                                        glbSQL = "SELECT cdJornalGrandeCirculacao " & _
                                                                 "FROM DivulgacaoContrato " & _
                                                                 "WHERE cdJornalGrandeCirculacao = " & Val(mskcdfornecedor.Text)

                                                        glbSQL = glbSQL & _
                                                                 " AND DtVigenciaJornalGrandeCirculacao = #" & VB6Methods.Format6(mskDtVigencia.Text, "yyyy/mm/dd", 0, 0) & "#"

                                                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma, Rst) Then
                                                            Exit Function
                                                        End If

                                                        If Not Rst.EOF Then
                                                            FunVerificaRegistrosRelacionados = True
                                                        Else
                                                            glbSQL = "SELECT cdJornalLocal " & _
                                                                     "FROM DivulgacaoContrato " & _
                                                                     "WHERE cdJornalLocal = " & Val(mskcdfornecedor.Text)

                                                            glbSQL = glbSQL & _
                                                                     " AND DtVigenciaJornalLocal = #" & VB6Methods.Format6(mskDtVigencia.Text, "yyyy/mm/dd", 0, 0) & "#"

                                                            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma, Rst) Then
                                                                Exit Function
                                                            End If

                                                            If Not Rst.EOF Then
                                                                FunVerificaRegistrosRelacionados = True
                                                            Else
                                                                glbSQL = "SELECT cdDiarioOficial " & _
                                                                         "FROM DivulgacaoContrato " & _
                                                                         "WHERE cdDiarioOficial = " & Val(mskcdfornecedor.Text)

                                                                glbSQL = glbSQL & _
                                                                         " AND DtVigenciaDiarioOficial = #" & VB6Methods.Format6(mskDtVigencia.Text, "yyyy/mm/dd", 0, 0) & "#"

                                                                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma, Rst) Then
                                                                    Exit Function
                                                                End If

                                                                If Not Rst.EOF Then
                                                                    FunVerificaRegistrosRelacionados = True
                                                                Else
                                                                    glbSQL = "SELECT cdOrgaoOficialEstado " & _
                                                                             "FROM DivulgacaoContrato " & _
                                                                             "WHERE cdOrgaoOficialEstado = " & Val(mskcdfornecedor.Text)

                                                                    glbSQL = glbSQL & _
                                                                             " AND DtVigenciaOrgaoOficialEstado = #" & VB6Methods.Format6(mskDtVigencia.Text, "yyyy/mm/dd", 0, 0) & "#"

                                                                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma, Rst) Then
                                                                        Exit Function
                                                                    End If

                                                                    If Not Rst.EOF Then
                                                                        FunVerificaRegistrosRelacionados = True
                                                                    Else
                                                                        glbSQL = "SELECT cdOrgaoOficialEletronico " & _
                                                                                 "FROM DivulgacaoContrato " & _
                                                                                 "WHERE cdOrgaoOficialEletronico = " & Val(mskcdfornecedor.Text)

                                                                        glbSQL = glbSQL & _
                                                                                 " AND DtVigenciaOrgaoOficialEletronico = #" & VB6Methods.Format6(mskDtVigencia.Text, "yyyy/mm/dd", 0, 0) & "#"

                                                                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma, Rst) Then
                                                                            Exit Function
                                                                        End If

                                                                        If Not Rst.EOF Then
                                                                            FunVerificaRegistrosRelacionados = True
                                                                        Else
                                                                            glbSQL = "SELECT cdDiarioAssembleia " & _
                                                                                     "FROM DivulgacaoContrato " & _
                                                                                     "WHERE cdDiarioAssembleia = " & Val(mskcdfornecedor.Text)

                                                                            glbSQL = glbSQL & _
                                                                                     " AND dtVigenciaDiarioAssembleia = #" & VB6Methods.Format6(mskDtVigencia.Text, "yyyy/mm/dd", 0, 0) & "#"

                                                                            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma, Rst) Then
                                                                                Exit Function
                                                                            End If

                                                                            If Not Rst.EOF Then
                                                                                FunVerificaRegistrosRelacionados = True
                                                                            Else
                                                                                glbSQL = "SELECT cdDiarioOficialTribunal " & _
                                                                                         "FROM DivulgacaoContrato " & _
                                                                                         "WHERE cdDiarioOficialTribunal = " & Val(mskcdfornecedor.Text)

                                                                                glbSQL = glbSQL & _
                                                                                         " AND dtVigenciaDiarioElecTribConta = #" & VB6Methods.Format6(mskDtVigencia.Text, "yyyy/mm/dd", 0, 0) & "#"

                                                                                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma, Rst) Then
                                                                                    Exit Function
                                                                                End If

                                                                                If Not Rst.EOF Then
                                                                                    FunVerificaRegistrosRelacionados = True
                                                                                Else
                                                                                    glbSQL = "SELECT cdDiarioJustica " & _
                                                                                             "FROM DivulgacaoContrato " & _
                                                                                             "WHERE cdDiarioJustica = " & Val(mskcdfornecedor.Text)

                                                                                    glbSQL = glbSQL & _
                                                                                             " AND dtVigenciaDiarioJustica = #" & VB6Methods.Format6(mskDtVigencia.Text, "yyyy/mm/dd", 0, 0) & "#"

                                                                                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma, Rst) Then
                                                                                        Exit Function
                                                                                    End If

                                                                                    If Not Rst.EOF Then
                                                                                        FunVerificaRegistrosRelacionados = True
                                                                                    Else
                                                                                        glbSQL = "SELECT cdMuralPublico " & _
                                                                                                 "FROM DivulgacaoContrato " & _
                                                                                                 "WHERE cdMuralPublico = " & Val(mskcdfornecedor.Text)

                                                                                        glbSQL = glbSQL & _
                                                                                                 " AND dtVigenciaMuralPublico = #" & VB6Methods.Format6(mskDtVigencia.Text, "yyyy/mm/dd", 0, 0) & "#"

                                                                                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma, Rst) Then
                                                                                            Exit Function
                                                                                        End If

                                                                                        If Not Rst.EOF Then
                                                                                            FunVerificaRegistrosRelacionados = True
                                                                                        End If
                                                                                    End If
                                                                                End If
                                                                            End If
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' Closes the recordset held in Rst once the chain ends.
            Rst.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function


    ''' <summary>
    ''' Rebuilds cboIdentificador from glfTipoOrgao, listing only types whose POSSUI_FORNECEDOR is
    ''' "S". The item text depends on the UF and, in PR, on the vigência year, so mskDtVigencia must
    ''' hold a date before this runs. ItemData of each item holds cdIdentificador, which the rest of
    ''' the form reads instead of the list text.
    ''' </summary>
    Private Sub subCarrega_Identificador()
        Try
            cboIdentificador.Clear()
            glfTipoOrgao.MoveFirst()

            Do While (glfTipoOrgao.EOF = False)
                If glfTipoOrgao.POSSUI_FORNECEDOR = "S" Then
                    ' PR with a vigência year at or past the cutoff shows code 2 under a fixed
                    ' label instead of its stored description; the same label is written when the
                    ' row is saved. Year on an empty vigência raises an error that the Catch block
                    ' reports.
                    If (glbPrefeitura.sgUF = "PR" And Year(mskDtVigencia.Text) >= 2013) Then
                        'INC 2013/013547: Chamado (2012/039981)
                        If (glfTipoOrgao.cdIdentificador = 2) Then
                            cboIdentificador.AddItem(CStr(glfTipoOrgao.cdIdentificador) & " - " & "Veículo de Publicação Não Oficial", -1)
                            cboIdentificador.ItemData(cboIdentificador.NewIndex) = glfTipoOrgao.cdIdentificador
                        Else
                            cboIdentificador.AddItem(CStr(glfTipoOrgao.cdIdentificador) & " - " & glfTipoOrgao.dsIdentificador, -1)
                            cboIdentificador.ItemData(cboIdentificador.NewIndex) = glfTipoOrgao.cdIdentificador
                        End If
                    ElseIf glbPrefeitura.sgUF = "SP" Then 'CHAMADO 125926, apresentar apenas a descrição do orgão
                        ' SP lists only the description: a type with code 3 appears as its
                        ' description alone, whereas other UFs show "3 - " followed by it.
                        cboIdentificador.AddItem(glfTipoOrgao.dsIdentificador, -1)
                        cboIdentificador.ItemData(cboIdentificador.NewIndex) = glfTipoOrgao.cdIdentificador
                    Else
                        cboIdentificador.AddItem(CStr(glfTipoOrgao.cdIdentificador) & " - " & glfTipoOrgao.dsIdentificador, -1)
                        cboIdentificador.ItemData(cboIdentificador.NewIndex) = glfTipoOrgao.cdIdentificador
                    End If
                End If

                glfTipoOrgao.MoveNext()
            Loop

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the row for the current supplier and vigência, and the identifier when one is
    ''' chosen, in glfOrgaoOficial and copies it into the edit fields, or clears them when none
    ''' matches; either way glfOrgao_ID ends up as the loaded ID or 0.
    ''' </summary>
    Private Sub subCarregaDadosOrgao()
        Try
            ' glbSQL here is a filter for LocateWhere, not a full query; starting from Nothing
            ' makes the first concatenation yield just the cdFornecedor clause.
            glbSQL = Nothing
            glbSQL = glbSQL & "cdFornecedor = " & Val(mskcdfornecedor.Text)
            ' FormattedText gives the masked date text, which is quoted as a string in the filter.
            glbSQL = glbSQL & " AND dtVigencia = '" & mskDtVigencia.FormattedText & "'"
            If (cboIdentificador.ListIndex > -1) Then
                glbSQL = glbSQL & " AND cdIdentificador = " & cboIdentificador.ItemData(cboIdentificador.ListIndex)
            End If

            If glfOrgaoOficial.LocateWhere(glbSQL, True) Then
                'ENCONTROU REGISTRO
                fugSelecionaValorComboBox(cboIdentificador, glfOrgaoOficial.cdIdentificador)
                glfOrgao_ID = glfOrgaoOficial.ID
                mskNroLei.Text = glfOrgaoOficial.nrLei
                mskDtLei.Text = glfOrgaoOficial.dtLei
                mskDtPublicacaoLei.Text = glfOrgaoOficial.dtPublicacaoLei
                mskCodigoOperacao.Text = glfOrgaoOficial.cdOperacao
                ' Situation index and idSituacao share numbering: 0 is Ativado and 1 Desativado,
                ' in the order Form_Load adds them.
                cboSituacao.ListIndex = glfOrgaoOficial.idSituacao
                mskDsEnderecoSite.Text = glfOrgaoOficial.DS_ENDERECOSITE
            Else
                'NÃO ENCONTROU REGISTRO
                glfOrgao_ID = 0
                mskNroLei.Clear()
                mskDtLei.Clear()
                mskDtPublicacaoLei.Clear()
                mskCodigoOperacao.Clear()
                ' A row not found starts as Ativado.
                cboSituacao.ListIndex = 0
                mskDsEnderecoSite.Clear()
            End If

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the supplier header after a supplier is accepted, sizes the grid to the loaded
    ''' collection and moves focus to the vigência field when it is enabled.
    ''' </summary>
    Private Sub subCarregaForm()
        Dim objPais As clsUNIDADEFEDERACAO

        objPais = New clsUNIDADEFEDERACAO

        Try
            mskNrCNPJ.Text = glfFornecedor.nrCPFCNPJ
            txtnmFornecedor.Text = glfFornecedor.nmFornecedor
            msknrInscricaoEstadual.Text = glfFornecedor.nrInscricaoEstadual
            cmdLimpa.Enabled = True

            ' The UF lookup needs both a country and a UF code; with either at 0 the UF field
            ' keeps its previous content.
            If (glfFornecedor.cdPais > 0 And glfFornecedor.cdUF > 0) Then
                Call objPais.Inicializa(0, glfFornecedor.cdPais, glfFornecedor.cdUF)
                mskcdUF.Text = CStr(objPais.cdUF)
                mskcdUF.Description = objPais.nmUF
            End If

            objPais = Nothing

            'Carrega grid
            If (Not glfOrgaoOficial.EOF) Then
                ' The row count is set only when the collection does not report EOF;
                ' sbbButtonBar_Limpa empties the grid beforehand.
                trgOrgao.Rows = glfOrgaoOficial.Count
            End If

            If mskDtVigencia.Enabled Then
                supVoltaCampo(mskDtVigencia)
            End If

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the edit fields into glfOrgaoOficial, either as a new entry or over the current one,
    ''' then clears the detail fields and refreshes the grid; nothing reaches the database until
    ''' Grava. It runs from the leave of the last visible field: the site address when shown,
    ''' otherwise the publication date.
    ''' </summary>
    Private Sub subInsereNovoregistro()
        Try
            ' Each required-field check stops the save when its field is empty; the site field is
            ' required only while visible, that is in SP with identifier 4 or 7.
            If Not supCampoPreenchido(mskNroLei) Then Exit Sub
            If Not supCampoPreenchido(mskDtLei) Then Exit Sub
            If Not supCampoPreenchido(mskDtPublicacaoLei) Then Exit Sub
            If mskDsEnderecoSite.Visible = True Then
                If Not supCampoPreenchido(mskDsEnderecoSite) Then Exit Sub
            End If


            'wr-1350 - ao ser orgao de publicação não oficial( cdIDentificador = 2), vir lei
            If Not glfTipoOrgao.Locate("cdIdentificador", cboIdentificador.ItemData(cboIdentificador.ListIndex)) Then
                ' If the chosen code is not in the type catalogue nothing is stored; on success
                ' glfTipoOrgao stays positioned on that type, which every assignment below reads
                ' from.
                Exit Sub
            End If


            ' When ExisteRegistro returns True for this ID, identifier and vigência, a fresh entry
            ' is appended with Insere and filled; otherwise the values overwrite the entry the
            ' collection is currently positioned on.
            If glfOrgaoOficial.ExisteRegistro(glfOrgao_ID, cboIdentificador.ItemData(cboIdentificador.ListIndex), mskDtVigencia.Text) = True Then
                glfOrgaoOficial.Insere()
                glfOrgaoOficial.cdFornecedor = mskcdfornecedor.Text
                glfOrgaoOficial.dtVigencia = mskDtVigencia.Text
                glfOrgaoOficial.idSituacao = cboSituacao.ListIndex
                glfOrgaoOficial.cdIdentificador = glfTipoOrgao.cdIdentificador
                ' Val turns a blank operation code into 0.
                glfOrgaoOficial.cdOperacao = Val(mskCodigoOperacao.Text)
                glfOrgaoOficial.nrLei = mskNroLei.Text
                glfOrgaoOficial.dtLei = mskDtLei.Text
                glfOrgaoOficial.dtPublicacaoLei = mskDtPublicacaoLei.Text

                If glbPrefeitura.sgUF = "SP" Then
                    glfOrgaoOficial.DS_ENDERECOSITE = mskDsEnderecoSite.Text
                End If

                ' The link to the type table comes from the catalogue's PKID, while
                ' cdIdentificador keeps the visible code; both are taken from the same catalogue
                ' entry so they stay in step.
                glfOrgaoOficial.ID_TIPOORGAOOFICIALPUBLICACAO = glfTipoOrgao.PKID

                ' Same PR label rule as in subCarrega_Identificador, so the stored description
                ' matches what the combo showed.
                If (glbPrefeitura.sgUF = "PR" And Year(mskDtVigencia.Text) >= 2013) Then
                    'INC 2013/013547: Chamado (2012/039981)
                    If (glfTipoOrgao.cdIdentificador = 2) Then
                        glfOrgaoOficial.DS_IDENTIFICADOR = "Veículo de Publicação Não Oficial"
                    Else
                        glfOrgaoOficial.DS_IDENTIFICADOR = glfTipoOrgao.dsIdentificador
                    End If
                Else
                    glfOrgaoOficial.DS_IDENTIFICADOR = glfTipoOrgao.dsIdentificador
                End If

            Else

                ' Only an entry without a stored ID gets its vigência rewritten; a loaded record
                ' keeps the vigência it was saved with, matching trgOrgao_DblClick, which locks
                ' the vigência field for such rows.
                If glfOrgao_ID = 0 Then
                    glfOrgaoOficial.dtVigencia = mskDtVigencia.Text
                End If

                glfOrgaoOficial.idSituacao = cboSituacao.ListIndex
                glfOrgaoOficial.cdIdentificador = glfTipoOrgao.cdIdentificador
                glfOrgaoOficial.cdOperacao = Val(mskCodigoOperacao.Text)
                glfOrgaoOficial.nrLei = mskNroLei.Text
                ' An empty date field is replaced by the zero Date literal before CDate6, so the
                ' conversion never receives an empty string.
                glfOrgaoOficial.dtLei = VB6Methods.CDate6(If(mskDtLei.Text = vbNullString, #12/30/1899#, mskDtLei.Text))
                glfOrgaoOficial.dtPublicacaoLei = VB6Methods.CDate6(If(mskDtPublicacaoLei.Text = vbNullString, #12/30/1899#, mskDtPublicacaoLei.Text))
                If glbPrefeitura.sgUF = "SP" Then
                    glfOrgaoOficial.DS_ENDERECOSITE = mskDsEnderecoSite.Text
                End If

                glfOrgaoOficial.ID_TIPOORGAOOFICIALPUBLICACAO = glfTipoOrgao.PKID

                'wr-1350 - ao ser orgao de publicação não oficial( cdIDentificador = 2), vir lei
                If (glbPrefeitura.sgUF = "PR" And Year(mskDtVigencia.Text) >= 2013) Then
                    'INC 2013/013547: Chamado (2012/039981)
                    If (glfTipoOrgao.cdIdentificador = 2) Then
                        glfOrgaoOficial.DS_IDENTIFICADOR = "Veículo de Publicação Não Oficial"
                    Else
                        glfOrgaoOficial.DS_IDENTIFICADOR = glfTipoOrgao.dsIdentificador
                    End If
                Else
                    glfOrgaoOficial.DS_IDENTIFICADOR = glfTipoOrgao.dsIdentificador
                End If
            End If

            ' Limpa_Campos(False) keeps the supplier but resets glfOrgao_ID to 0, so the next
            ' entry starts as new; the grid row count is then refreshed from the collection.
            Limpa_Campos(False)
            trgOrgao.Rows = glfOrgaoOficial.Count
            mskDtVigencia.Enabled = True
            supVoltaCampo(mskDtVigencia)

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub


    ''' <summary>
    ''' Acts only for a loaded record (glfOrgao_ID not 0) moving from Ativado (0) to Desativado (1):
    ''' it searches publications using this supplier and vigência and, when some exist, asks for
    ''' confirmation. Answering No returns the combo to Ativado and keeps focus there.
    ''' </summary>
    Private Sub cboSituacao_Leave() Handles cboSituacao.Leave
        Try
            ' Leaving toward the clear button skips validation so that clearing is not blocked by
            ' an incomplete field; the other leave handlers follow the same pattern.
            If (ActiveControl6 Is cmdLimpa) Then Exit Sub

            If Not supValidaCampo(cboSituacao) Then Exit Sub
            If Not supCampoPreenchido(cboSituacao) Then Exit Sub

            If glfOrgao_ID <> 0 Then
                If glfOrgaoOficial.idSituacao = 0 And cboSituacao.ListIndex = 1 Then
                    'SITUAÇÃO ESTA SENDO PASSADO DE ATIVA PARA INATIVA
                    glfOrgaoOficial.idSituacao = cboSituacao.ListIndex
                    'VALIDAR SE TEM UM REGISTRO RELACIONADO, SE TIVER NÃO DEIXA GRAVAR
                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                    ' The hourglass covers the chain of queries and is reset on both the No path
                    ' and the normal path.
                    If FunVerificaRegistrosRelacionados() Then
                        If supFMsgBox("Foram encontrados registros de Divulgação " & _
                                "que utilizam a vigência " & VB6Methods.Format6(mskDtVigencia.Text, "dd/mm/yyyy", 0, 0) & " do Órgão selecionado. " & _
                                "Deseja mesmo assim desativar esta vigência? ", vbQuestion + vbYesNo + vbDefaultButton2, 0) = vbNo Then

                            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            cboSituacao.ListIndex = 0
                            supVoltaCampo(cboSituacao)
                            Exit Sub
                        End If
                    End If
                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                End If
            End If

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Adjusts the SP site field to the chosen type, then either reloads the row for this
    ''' identifier when several identifiers may share a vigência, or refuses an identifier change on
    ''' a record that already has linked publications.
    ''' </summary>
    Private Sub cboIdentificador_Leave() Handles cboIdentificador.Leave
        Dim MyContainer As clsContainer

        ' MyContainer collects the linked processes reported by ValidaRegistroExclusao so
        ' frmMsgBoxGrid can list them.
        MyContainer = New clsContainer()

        Try
            If ActiveControl6 Is cmdLimpa Then
                Exit Sub
            End If

            If Not supValidaCampo(cboIdentificador) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(cboIdentificador) Then
                Exit Sub
            End If

            If (glbPrefeitura.sgUF = "SP") Then
                'CHAMADO 75814 - NÂO APRESENTAR CAMPO ENDEREÇO SITE PARA ESTADO DIFERENTE DE SP
                If (cboIdentificador.ItemData(cboIdentificador.ListIndex) = 4 Or cboIdentificador.ItemData(cboIdentificador.ListIndex) = 7) Then
                    mskDsEnderecoSite.Visible = True
                Else
                    mskDsEnderecoSite.Visible = False
                    mskDsEnderecoSite.Clear()
                End If
            End If

            ' When the collection allows several identifiers in one vigência, choosing an
            ' identifier selects a different row, so its data is reloaded.
            If glfOrgaoOficial.PermiteVariosIdentificadoresOrgaoMesmaVigencia Then
                'INC 2013/013547: Chamado (2012/039981)
                subCarregaDadosOrgao()

            ElseIf cboIdentificador.ListIndex <> glfOrgaoOficial.cdIdentificador - 1 Then

                'VALIDAR REGISTROS RELACIONADOS PARA GARANTIR NÃO ALTERAÇÃO DO TIPO SE JÁ TIVER VINCULO COM PUBLICAÇÃO
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                ' The test compares the list position with the stored code minus one: a stored
                ' code 3 matches list index 2 and skips the check, while picking index 0 runs it.
                ' ValidaRegistroExclusao returning True means processes already use this organ, so
                ' the change is refused and focus returns to the combo.
                If glfOrgaoOficial.ValidaRegistroExclusao(glfOrgao_ID, MyContainer) Then
                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                    Call frmMsgBoxGrid.ShowForm("Alteração não permitida." & vbNewLine & vbNewLine & _
                                      "O Órgão Oficial já está vinculado a " & _
                                      "Publicação dos processos listados " & _
                                      "abaixo." & vbNewLine, "Órgão Oficial x Processso", _
                                      MyContainer, False, False, True, False, False, Nothing, False)
                    MyContainer = Nothing

                    supVoltaCampo(cboIdentificador)
                    Exit Sub
                End If
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If
            Exit Sub

        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the generic table lookup over stored publication-body rows, one line per supplier and
    ''' identifier, and on a selection puts the supplier code in mskcdfornecedor; the glb variables
    ''' set here are the parameters sugConsultaTabelaAS reads.
    ''' </summary>
    Private Sub cmdConsultaFornecedor_Click() Handles cmdConsultaFornecedor.Click
        Try
            glbTituloConsulta = "Consulta de " & "Órgão Oficial"
            glbNomeTabela = "OrgaoOficialPublicacao"
            glbCampo = "cdFornecedor nmFornecedor cdIdentificador dsIdentificador"
            glbNomeColunas = "[Fornecedor] [Nome] [Orgão] [Descrição]"
            glbTamanhoColunas = "[10] [40] [10] [40]"
            glbRetorno = "cdFornecedor"
            glbSQL = ""
            glbSQL = glbSQL & " SELECT OOP.cdFornecedor "
            glbSQL = glbSQL & "  ,F.nmFornecedor "
            glbSQL = glbSQL & "  ,OOP.cdIdentificador "
            glbSQL = glbSQL & "  ,TOOP.dsIdentificador "
            glbSQL = glbSQL & " FROM OrgaoOficialPublicacao OOP "
            glbSQL = glbSQL & " INNER JOIN FORNECEDOR F ON F.cdFornecedor = OOP.cdFornecedor "
            ' The LEFT JOIN keeps rows whose type ID has no match in the type table; those lines
            ' come back without a description.
            glbSQL = glbSQL & " LEFT JOIN TipoOrgaoOficialPublicacao TOOP ON TOOP.PKID = OOP.ID_TIPOORGAOOFICIALPUBLICACAO "
            ' Grouping by all four selected columns collapses repeated vigências of the same
            ' supplier and identifier into one line.
            glbSQL = glbSQL & " GROUP BY OOP.cdFornecedor "
            glbSQL = glbSQL & "  ,F.nmFornecedor "
            glbSQL = glbSQL & "  ,OOP.cdIdentificador "
            glbSQL = glbSQL & "  ,TOOP.dsIdentificador "

            ' Platform 1 uses no connect string; other platforms take it from the ODBC database
            ' object.
            If glbPlataforma = 1 Then
                glbConnect = ""
            Else
                glbConnect = glbDataBaseODBC.Connect
            End If

            sugConsultaTabelaAS(Me, Nothing, 300 * 40, Nothing, "", "", "nmFornecedor", False, "", False)

            ' glbItemSelect carries the chosen row back; it is reset afterwards so a later lookup
            ' cannot reuse it, and the TAB keystroke leaves the field so mskcdFornecedor_Leave
            ' validates the code.
            If glbItemSelect <> "" Then
                mskcdfornecedor.Text = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6
                supVoltaCampo(mskcdfornecedor)
                SendKeys("{TAB}", False)
            End If

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub cmdLimpa_Click() Handles cmdLimpa.Click
        Try
            Limpa_Campos(False)
            supVoltaCampo(mskDtVigencia)

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' glbDtCalendario passes the current vigência into subMostraCalendarioMes and brings back the
    ''' picked day; the field is updated only when the result is a valid date, otherwise it keeps
    ''' its text.
    ''' </summary>
    Private Sub flbCalendario_Click() Handles flbCalendario.Click
        Try
            glbDtCalendario = mskDtVigencia.Text
            ' The calendar is placed relative to the form and the vigência field through
            ' glbTopCalendario and glbLeftCalendario.
            glbTopCalendario = Me.Top + mskDtVigencia.Top + 3200
            glbLeftCalendario = Me.Left + mskDtVigencia.Left
            subMostraCalendarioMes()

            If VB6Methods.IsDate6(glbDtCalendario) Then
                mskDtVigencia.Text = glbDtCalendario
                supVoltaCampo(mskDtVigencia)

            End If

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the caption, situation list and grid columns by UF, and creates the two collections
    ''' before any handler uses them; glfFornecedor is created later, when a supplier is entered.
    ''' </summary>
    Private Sub Form_Load()
        Try


            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If glbPrefeitura.UF = enuUF.PR Then
                Me.Caption = "Órgão de Publicação"
            End If

            funMudaHelp(Me)
            supAtribuiPermissaoBotoes(Me)
            supTornaLabelTransparente(Me)
            locPrimeiraVez = True

            ' The operation code field is made visible only for PR when glbTLIntegrado is False.
            If (glbPrefeitura.UF = enuUF.PR) And Not glbTLIntegrado Then
                mskCodigoOperacao.Visible = True
            End If

            ' The order of these items is what makes ListIndex equal idSituacao elsewhere: 0
            ' Ativado, 1 Desativado.
            cboSituacao.AddItem("Ativado", -1)
            cboSituacao.ItemData(cboSituacao.NewIndex) = 0
            cboSituacao.AddItem("Desativado", -1)
            cboSituacao.ItemData(cboSituacao.NewIndex) = 1

            'CHAMADO 128422 - Ocultar campo Endereço Eletrônico para o Estado do Paraná
            'apenas o estado de SP apresenta o campo Endereço Eletrônico
            trgOrgao.ColumnVisible(7) = (glbPrefeitura.UF = enuUF.SP)

            'Instancia classe
            glfOrgaoOficial = New clsOrgaoOficialPublicacao()

            'Carrega Tipo oficial
            glfTipoOrgao = New clsTipoOrgaoOficialPublicacao()
            ' The catalogue is loaded for the prefeitura's own cdUF, so the combo offers only that
            ' UF's types.
            Call glfTipoOrgao.InicializaPorUF(glbPrefeitura.cdUF, 0, True, 0)

            sbbButtonBar.CenterForm()
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub Form_Paint()
        Try
            If (locPrimeiraVez) Then
                locPrimeiraVez = False
                supLimpaForm(Me)
            End If

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Hides the form first, then drops the references to both collections; a new Form_Load creates
    ''' them again.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Me.Hide()

        Try
            glfTipoOrgao = Nothing
            glfOrgaoOficial = Nothing

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub


    ''' <summary>
    ''' When the site field is visible it is the last field of an entry, so a filled value triggers
    ''' subInsereNovoregistro; leaving toward the button bar or the clear button does not.
    ''' </summary>
    Private Sub mskDsEnderecoSite_Leave() Handles mskDsEnderecoSite.Leave
        Try
            If ActiveControl6 Is sbbButtonBar Then
                Exit Sub
            End If

            If ActiveControl6 Is cmdLimpa Then
                Exit Sub
            End If

            If Not supValidaCampo(mskDsEnderecoSite) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskDsEnderecoSite) Then
                Exit Sub
            End If

            subInsereNovoregistro()

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Lists existing vigências through funConsultaTabela, which reads the supplier from
    ''' glbCdOrgaoOficial; that global is reset to 0 afterwards so other lookups are not filtered by
    ''' it. A pick is written to the field and TAB runs the leave validation.
    ''' </summary>
    Private Sub mskDtVigencia_ButtonClick() Handles mskDtVigencia.ButtonClick
        Try
            glbCdOrgaoOficial = Val(mskcdfornecedor.Text)
            funConsultaTabela(CStr(50))
            supVoltaCampo(mskDtVigencia)

            If glbItemSelect <> "" Then
                mskDtVigencia.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                SendKeys("{TAB}", False)
            End If

            glbCdOrgaoOficial = 0

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' After a valid vigência, rebuilds the identifier list, whose labels can depend on the
    ''' vigência year, loads the row for supplier and vigência when only one identifier is allowed
    ''' per vigência, and enables the detail fields.
    ''' </summary>
    Private Sub mskDtVigencia_Leave() Handles mskDtVigencia.Leave
        Try
            If ActiveControl6 Is flbCalendario Then
                Exit Sub
            End If

            If ActiveControl6 Is cmdLimpa Then
                Exit Sub
            End If

            If ActiveControl6 Is sbbButtonBar Then
                Exit Sub
            End If

            If Not supValidaCampo(mskDtVigencia) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskDtVigencia) Then
                Exit Sub
            End If

            If Not supValidaData(mskDtVigencia, True) Then
                Exit Sub
            End If

            subCarrega_Identificador()

            If Not glfOrgaoOficial.PermiteVariosIdentificadoresOrgaoMesmaVigencia Then
                'INC 2013/013547: Chamado (2012/039981)
                cboIdentificador.ListIndex = -1
                ' Clearing the selection just before makes subCarregaDadosOrgao search by supplier
                ' and vigência only.
                subCarregaDadosOrgao()
            End If

            DesabilitaCampos(True, 0)

            ' If focus went to the grid, it is pulled back to the identifier so the entry
            ' continues in order.
            If (ActiveControl6 Is trgOrgao) Then
                supVoltaCampo(cboIdentificador)
            End If

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the supplier lookup restricted by the Where filter inPessoaFisicaJuridica=2; on a pick
    ''' the code is written and TAB triggers the leave validation, otherwise focus simply returns to
    ''' the field.
    ''' </summary>
    Private Sub mskcdFornecedor_ButtonClick() Handles mskcdfornecedor.ButtonClick
        Try
            Dim MyFornecedor = New clsFornecedor

            MyFornecedor.Where = "inPessoaFisicaJuridica=2"

            If MyFornecedor.Consulta(Me, mskcdfornecedor.Text, False, Nothing) Then
                supVoltaCampo(mskcdfornecedor)
                mskcdfornecedor.Text = MyFornecedor.cdFornecedor
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdfornecedor)
            End If

            MyFornecedor = Nothing

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub
    ''' <summary>
    ''' Accepts a supplier only if it exists and is a legal entity, then loads its publication rows,
    ''' locks the supplier fields so the collection stays tied to one supplier, opens only the
    ''' vigência step and enables Grava.
    ''' </summary>
    Private Sub mskcdFornecedor_Leave() Handles mskcdfornecedor.Leave
        Try
            If Not supValidaCampo(mskcdfornecedor) Then
                Exit Sub
            End If

            ' DoEvents lets focus settle so ActiveControl6 reflects the control the user moved to
            ' before the checks below.
            VB6Methods.DoEvents6()

            If ActiveControl6 Is sbbButtonBar Then
                Exit Sub
            End If

            If ActiveControl6 Is cmdConsultaFornecedor Then
                Exit Sub
            End If

            If Not supValidaCampo(mskcdfornecedor) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskcdfornecedor) Then
                Exit Sub
            End If

            glfFornecedor = New clsFornecedor

            glfFornecedor.InicializaClasse(VB6SpecialMethods.ByVal6(mskcdfornecedor.Text), Enu_CampoBusca.ENU_cdFornecedor)

            If Not glfFornecedor.EOF Then
                ' Any supplier whose Tipo_Pessoa is not PessoaJuridica is rejected, its code
                ' cleared and focus returned.
                If glfFornecedor.Tipo_Pessoa() <> Global.AS.Comum.enuTipoPessoa.PessoaJuridica Then
                    supSMsgBox("Fornecedor deve ser pessoa jurídica.", 48)
                    mskcdfornecedor.Text = ""
                    supVoltaCampo(mskcdfornecedor)
                    Exit Sub
                End If
            Else
                supSMsgBox("Fornecedor não cadastrado.", 48)
                mskcdfornecedor.Text = ""
                supVoltaCampo(mskcdfornecedor)
                Exit Sub
            End If

            'Inicializa coleção
            glfOrgaoOficial.Inicializa(0, mskcdfornecedor.Text)

            ' Supplier entry stays locked until sbbButtonBar_Limpa enables it again.
            mskcdfornecedor.Enabled = False
            cmdConsultaFornecedor.Enabled = False

            'HABILITAMOS CAMPOS PARA PODERMOS RECUPERAR A SESSÃO SE NECESSÁRIO
            Call DesabilitaCampos(True, 1)

            sbbButtonBar.ButtonEnabled("Grava") = True
            subCarregaForm()

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Warns when the same operation code is already stored for another supplier; the question
    ''' appears only when the matched ID differs from the loaded row, Cancel returns focus to the
    ''' code, and OK lets the entry continue with the repeated code.
    ''' </summary>
    Private Sub mskCodigoOperacao_Leave() Handles mskCodigoOperacao.Leave
        Dim Rst As DAORecordset

        Try
            If Not supValidaCampo(mskCodigoOperacao) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskCodigoOperacao) Then
                Exit Sub
            End If

            'SE EXISTIR CDOPERCAO, RETORNAR PARA CARREGAR A MENSAGEM
            glbSQL = "SELECT COALESCE(cdOperacao,0) as cdOperacao, ORG.cdFornecedor, DtVigencia, Fornecedor.nmFornecedor, COALESCE(ORG.ID, 0) AS ID "
            glbSQL = glbSQL & " FROM OrgaoOficialPublicacao as ORG"
            glbSQL = glbSQL & " INNER JOIN Fornecedor on Fornecedor.cdFornecedor = ORG.cdFornecedor"
            glbSQL = glbSQL & " WHERE cdOperacao = " & Val(mskCodigoOperacao.Text)
            ' Rows of the current supplier are excluded, so reusing a code within the same
            ' supplier raises no question.
            glbSQL = glbSQL & " AND ORG.cdFornecedor <>" & Val(mskcdfornecedor.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma, Rst) Then
                ' If the recordset cannot be opened, focus goes to the supplier field and no check
                ' is made.
                supVoltaCampo(mskcdfornecedor)
                Exit Sub
            End If

            If Not Rst.EOF Then
                If glfOrgao_ID <> Rst!ID.Value Then
                    If supFMsgBox("O Código de Operação informado " & _
                              "já se encontra cadastrado para o Órgão " & _
                              Rst!cdFornecedor.Value & " - " & Rst!nmFornecedor.Value & _
                              " na vigência de " & VB6Methods.Format6(Rst!dtVigencia.Value, "dd/mm/yyyy", 0, 0) & _
                              "." & vbNewLine & vbNewLine & _
                              "Conforme regra do TCE/PR, o Código de Operação deve ser único para cada " & _
                              "Órgão Oficial de Publicação. Deseja mesmo assim continuar?", _
                              vbQuestion + vbOKCancel, 0) = vbCancel Then

                        supVoltaCampo(mskCodigoOperacao)
                        Rst.Close()
                        Exit Sub
                    End If
                End If
            End If

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the law date only after an identifier is chosen: it is required outside SP and may
    ''' stay blank in SP; a filled value must be a valid date, with year 1900 or later and not after
    ''' today.
    ''' </summary>
    Private Sub mskDtLei_Leave() Handles mskDtLei.Leave
        Dim MyData As Date

        Try
            If ActiveControl6 Is cmdLimpa Then
                Exit Sub
            End If

            If cboIdentificador.ListIndex > -1 Then
                If Not supValidaCampo(mskDtLei) Then
                    Exit Sub
                End If

                If glbPrefeitura.sgUF <> "SP" _
                        AndAlso Not supCampoPreenchido(mskDtLei) Then
                    Exit Sub
                End If

                If mskDtLei.Text <> vbNullString Then
                    If Not supValidaData(mskDtLei, MyData) Then
                        Exit Sub
                    End If

                    If Year(mskDtLei.Text) < 1900 Then
                        supSMsgBox("Data inválida.", 48)
                        supVoltaCampo(mskDtLei)
                        Exit Sub
                    End If

                    ' A future date shows a warning and returns focus; as the last check it needs
                    ' no Exit Sub.
                    If VB6Methods.CDate6(mskDtLei.Text) > Today Then
                        supSMsgBox("Data da Lei não permitida pois é maior que data atual.", 48)
                        supVoltaCampo(mskDtLei)
                    End If
                End If
            End If

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Requires identifier, law number, law date and publication date, checks the publication date
    ''' against today and against the law date, and, when the site field is hidden, saves the entry
    ''' since this is then the last field.
    ''' </summary>
    Private Sub mskDtPublicacaoLei_Leave() Handles mskDtPublicacaoLei.Leave
        Try
            If Not supValidaCampo(mskDtPublicacaoLei) Then
                Exit Sub
            End If

            If ActiveControl6 Is cmdLimpa Then
                Exit Sub
            End If

            If Not supCampoPreenchido(cboIdentificador) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskNroLei) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskDtLei) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskDtPublicacaoLei) Then
                Exit Sub
            End If

            If cboIdentificador.ListIndex > -1 Then
                If Not supValidaCampo(mskDtPublicacaoLei) Then
                    Exit Sub
                End If

                If glbPrefeitura.sgUF <> "SP" _
                        AndAlso Not supCampoPreenchido(mskDtPublicacaoLei) Then
                    Exit Sub
                End If

                If mskDtPublicacaoLei.Text <> vbNullString Then
                    If Not supValidaData(mskDtPublicacaoLei, True) Then
                        Exit Sub
                    End If

                    If Year(mskDtLei.Text) < 1900 Then
                        supSMsgBox("Data inválida.", 48)
                        supVoltaCampo(mskDtLei)
                        Exit Sub
                    End If

                    ' Dates after today are refused with focus back on the publication date.
                    If VB6Methods.CDate6(mskDtPublicacaoLei.Text) > Today Then
                        supSMsgBox("Data de Publicação da Lei não permitida pois é maior que data atual.", 48)
                        supVoltaCampo(mskDtPublicacaoLei)
                        Exit Sub
                    End If

                    ' The publication may fall on the law date but not before it: a publication
                    ' one day before the law date is refused, the same day is accepted.
                    If mskDtLei.Text <> "" Then
                        If VB6Methods.CDate6(mskDtPublicacaoLei.Text) < VB6Methods.CDate6(mskDtLei.Text) Then
                            supSMsgBox("Data de Publicação da Lei deve ser maior ou igual a data da lei.", 48)
                            supVoltaCampo(mskDtPublicacaoLei)
                            Exit Sub
                        End If
                    End If
                End If

                ' With the site field visible the save waits for mskDsEnderecoSite_Leave instead.
                If Not mskDsEnderecoSite.Visible Then
                    subInsereNovoregistro()
                End If
            End If

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the law number once an identifier is chosen; outside SP it also calls
    ''' supCampoPreenchido, whose result does not stop anything here.
    ''' </summary>
    Private Sub mskNroLei_Leave() Handles mskNroLei.Leave
        Try
            If ActiveControl6 Is cmdLimpa Then
                Exit Sub
            End If

            If cboIdentificador.ListIndex > -1 Then
                If Not supValidaCampo(mskNroLei) Then
                    Exit Sub
                End If

                If glbPrefeitura.sgUF <> "SP" Then
                    supCampoPreenchido(mskNroLei)
                End If
            End If

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub


    ''' <summary>
    ''' Persists the whole collection: refuses when nothing was entered or removed, checks
    ''' permission and authorization, lets the user accept that invalid rows are skipped, then runs
    ''' Grava inside a transaction and rolls back if it fails. The form is cleared after a
    ''' successful save and after a failed Grava.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        ' Errors before the validation step go to Trata_Erro_Geral, which only shows the message;
        ' from the ValidaGrava step on, errors go to Trata_Erro.
        On Error GoTo Trata_Erro_Geral
        Dim MyContainer As clsContainer
        MyContainer = New clsContainer()
        Dim MyMensagem As String
        MyMensagem = ""

        ' An empty collection still passes when Registro_Excluido reports removals, so deleting
        ' every row can be saved.
        If (glfOrgaoOficial.Count() = 0 And (glfOrgaoOficial.Registro_Excluido() = 0)) Then
            supSMsgBox("Gravação não permitida." & vbNewLine & vbNewLine & "Não foi informado nenhum Órgão Oficial de Publicação.", vbExclamation)
            supVoltaCampo(mskDtVigencia)
            Exit Sub
        End If

        If Not supPermiteGravacao(Me, False, True) Then Exit Sub
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        On Error GoTo Trata_Erro
        ' ValidaGrava returning False fills MyContainer with rows whose required fields are
        ' incomplete; the message says they will not be saved, and the user may continue or cancel
        ' before the transaction starts.
        If Not glfOrgaoOficial.ValidaGrava(MyContainer) Then

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            MyMensagem = "Os registros listados abaixo, não serão gravados," & _
                     " pois campos obrigatórios não estão preenchidos corretamente. " & vbNewLine & _
                     "Deseja Prosseguir com a gravação?" & vbNewLine


            If Not frmMsgBoxGrid.ShowForm(MyMensagem, "Identificador de Veículo de Publicação", MyContainer, True, False, False, True, False, Nothing, False) Then
                MyContainer = Nothing
                Exit Sub
            End If
        End If

        ' The transaction wraps only Grava; a False result rolls back and clears the form.
        supBeginTrans()
        If Not glfOrgaoOficial.Grava(sbbButtonBar.Menu) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supRollback()
            supLimpaForm(Me)
            Exit Sub
        End If

        supCommitTrans()
        supSMsgBox("Informações gravadas com sucesso.", vbInformation)
        supLimpaForm(Me)
        Exit Sub

Trata_Erro:
        ' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, 2
        ' clears the form and leaves, any other value just leaves.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                Exit Sub
            Case Else
                Exit Sub
        End Select
Trata_Erro_Geral:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Sub

    ''' <summary>
    ''' Returns the form to its starting point: Grava disabled, all fields cleared, supplier
    ''' reference dropped, grid emptied and supplier entry unlocked.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            sbbButtonBar.ButtonEnabled("Grava") = False
            Limpa_Campos(True)
            glfFornecedor = Nothing
            trgOrgao.Rows = 0
            ' Set to " Desc" so the next header click flips it to ascending.
            glfOrdernacao = " Desc"
            mskcdfornecedor.Enabled = True
            cmdConsultaFornecedor.Enabled = True
            supVoltaCampo(mskcdfornecedor)

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' With pTudo True also clears the supplier header and disables the detail fields; both modes
    ''' reset glfOrgao_ID to 0 and empty the entry fields.
    ''' </summary>
    Private Sub Limpa_Campos(ByVal pTudo As Boolean)
        Try
            If pTudo Then
                mskcdfornecedor.Text = ""
                mskNrCNPJ.Text = ""
                txtnmFornecedor.Text = ""
                msknrInscricaoEstadual.Text = ""
                mskcdUF.Text = ""
                cmdLimpa.Enabled = False
                Call DesabilitaCampos(False, 0)
            End If

            glfOrgao_ID = 0
            cboIdentificador.ListIndex = -1
            mskNroLei.Text = ""
            mskDtLei.Text = ""
            mskDtPublicacaoLei.Text = ""
            mskCodigoOperacao.Text = ""

            ' The vigência stays usable only while a supplier code is present; with pTudo True the
            ' code was just emptied, so the fields stay disabled.
            If mskcdfornecedor.Text <> "" Then
                mskDtVigencia.Enabled = True
                flbCalendario.Enabled = True
            End If
            mskDtVigencia.Text = ""

            cboSituacao.ListIndex = -1
            ' Resets the supplier filter global that mskDtVigencia_ButtonClick sets.
            glbCdOrgaoOficial = 0
            mskDsEnderecoSite.Text = ""

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub


    ''' <summary>
    ''' A click on the header row (Row 0) flips the sort direction and reorders the collection by
    ''' the clicked column: with glfOrdernacao "" a click on the law-date column sets it to " Desc"
    ''' and calls OrderBy("dtLei Desc"). The Endereco column has no case, so clicking it only flips
    ''' the direction.
    ''' </summary>
    Private Sub trgOrgao_ClickOnPoint(Row As Integer, Col As Short, Button As Short, ByRef Cancel As Boolean) Handles trgOrgao.ClickOnPoint
        Try
            If Row = 0 Then
                If (glfOrdernacao = "") Then
                    glfOrdernacao = " Desc"
                Else
                    glfOrdernacao = ""
                End If

                Select Case Col
                    Case Enu_Orgao.dtLei
                        glfOrgaoOficial.OrderBy("dtLei" & glfOrdernacao)
                    Case Enu_Orgao.dtpublicacao
                        glfOrgaoOficial.OrderBy("dtPublicacaoLei" & glfOrdernacao)
                    Case Enu_Orgao.dtVigencia
                        glfOrgaoOficial.OrderBy("dtVigencia" & glfOrdernacao)
                    Case Enu_Orgao.Identificador
                        glfOrgaoOficial.OrderBy("cdIdentificador" & glfOrdernacao)
                    Case Enu_Orgao.nrLei
                        glfOrgaoOficial.OrderBy("nrLei" & glfOrdernacao)
                    Case Enu_Orgao.Situacao
                        glfOrgaoOficial.OrderBy("IdSituacao" & glfOrdernacao)
                End Select

                ' The grid is refreshed so its cells are fetched again in the new order.
                trgOrgao.Refresh(0)
            End If

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the double-clicked row for editing: positions the collection, enables the fields, sets
    ''' the vigência, rebuilds the combo, selects the row's identifier, then loads the details. A
    ''' row with a stored ID (above 0) locks the vigência so only other fields change; an unsaved
    ''' row keeps it editable.
    ''' </summary>
    Private Sub trgOrgao_DblClick() Handles trgOrgao.DblClick
        Try
            glfOrgaoOficial.Index = trgOrgao.RowIndex

            DesabilitaCampos(True, 0)

            ' The vigência is set before subCarrega_Identificador, whose PR labels depend on its
            ' year.
            mskDtVigencia.Text = glfOrgaoOficial.dtVigencia

            subCarrega_Identificador()
            fugSelecionaValorComboBox(cboIdentificador, glfOrgaoOficial.cdIdentificador)
            subCarregaDadosOrgao()

            If glfOrgaoOficial.ID > 0 Then
                mskDtVigencia.Enabled = False
                flbCalendario.Enabled = False
                supVoltaCampo(cboIdentificador)

            Else
                mskDtVigencia.Enabled = True
                flbCalendario.Enabled = True
                supVoltaCampo(mskDtVigencia)
            End If

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Removes a row from the collection after permission, confirmation and authorization, refusing
    ''' when ValidaRegistroExclusao finds processes already linked to it; the database change
    ''' happens only on Grava.
    ''' </summary>
    Private Sub trgOrgao_RowDelete(Row As Integer) Handles trgOrgao.RowDelete
        Dim MyContainer As clsContainer
        MyContainer = New clsContainer()

        Try
            ' The edit fields are cleared first so they cannot keep showing the row being deleted.
            Limpa_Campos(False)

            If Not supPermiteExclusao(Me, False, True) Then
                Exit Sub
            End If

            If supConfirmaExclusao() Then
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "") Then Exit Sub

                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                'garantir não exclusão se já tiver vinculo com publicação
                glfOrgaoOficial.Index = Row

                ' Index was set to the deleted row just before, so ID here refers to that row.
                If glfOrgaoOficial.ValidaRegistroExclusao(glfOrgaoOficial.ID, MyContainer) Then
                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                    Call frmMsgBoxGrid.ShowForm("Exclusão não permitida." & vbNewLine & vbNewLine & _
                                      "O Órgão Oficial já está vinculado a " & _
                                      "publicação dos processos listados " & _
                                      "abaixo." & vbNewLine, "Órgão Oficial x Processso", _
                                      MyContainer, False, False, True, False, False, Nothing, False)
                    MyContainer = Nothing

                    Exit Sub
                End If

                ' Removal is by ID; the grid is then resized to the new count and focus stays on
                ' it.
                glfOrgaoOficial.Remove_Orgao(glfOrgaoOficial.ID)
                trgOrgao.Rows = glfOrgaoOficial.Count
                supVoltaCampo(trgOrgao)
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies one cell: the collection is positioned on the requested row and the column picks
    ''' the field. Code 0 shows as not informed; SP shows only the description; elsewhere the cell
    ''' reads code, dash and description, e.g. code 5 with description X gives "5-X". In PR, code 2
    ''' shows the fixed label with no vigência year test.
    ''' </summary>
    Private Sub trgOrgao_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgOrgao.Fetch
        Try
            glfOrgaoOficial.Index = Row

            Select Case Col
                Case Enu_Orgao.Identificador
                    If glfOrgaoOficial.cdIdentificador = 0 Then
                        Value = "Não informado"
                    ElseIf glbPrefeitura.sgUF = "SP" Then 'Chamado 125926, apresentar apenas a descrição do orgão
                        Value = glfOrgaoOficial.DS_IDENTIFICADOR
                    ElseIf glbPrefeitura.sgUF = "PR" Then
                        'INC 2013/013547: Chamado (2012/039981)
                        If (glfOrgaoOficial.cdIdentificador = 2) Then
                            Value = CStr(glfOrgaoOficial.cdIdentificador) & "-" & "Veículo de Publicação Não Oficial"
                        Else
                            Value = CStr(glfOrgaoOficial.cdIdentificador) & "-" & glfOrgaoOficial.DS_IDENTIFICADOR
                        End If
                    Else
                        Value = CStr(glfOrgaoOficial.cdIdentificador) & "-" & glfOrgaoOficial.DS_IDENTIFICADOR
                    End If
                Case Enu_Orgao.dtVigencia
                    Value = glfOrgaoOficial.dtVigencia
                Case Enu_Orgao.nrLei
                    Value = glfOrgaoOficial.nrLei
                Case Enu_Orgao.dtLei
                    Value = glfOrgaoOficial.dtLei
                Case Enu_Orgao.dtpublicacao
                    Value = glfOrgaoOficial.dtPublicacaoLei
                Case Enu_Orgao.Situacao
                    ' The situation cell uses the collection's own formatted text rather than the
                    ' raw 0 or 1.
                    Value = glfOrgaoOficial.idSituacao_Formatado
                Case Enu_Orgao.Endereco
                    Value = glfOrgaoOficial.DS_ENDERECOSITE
            End Select

        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub
    ''' <summary>
    ''' For the identifier column the tooltip shows code and stored description in every UF, so the
    ''' code that SP cells omit is still visible; for the Endereco column it shows the full site
    ''' address.
    ''' </summary>
    Private Sub trgOrgao_FetchToolTip(Row As Integer, Col As Short, ColumnText As String, ByRef Value As String) Handles trgOrgao.FetchToolTip
        Try
            glfOrgaoOficial.Index = Row

            Select Case Col
                Case Enu_Orgao.Identificador
                    'INC 2013/013547: Chamado (2012/039981)
                    Value = CStr(glfOrgaoOficial.cdIdentificador) & "-" & glfOrgaoOficial.DS_IDENTIFICADOR
                Case Enu_Orgao.Endereco
                    Value = glfOrgaoOficial.DS_ENDERECOSITE
            End Select

        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

End Class

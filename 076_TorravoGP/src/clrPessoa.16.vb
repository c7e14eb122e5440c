' Part of the person-registration controller: field-leave handlers check the document and option
' fields on the form, and private helpers read the company database through
' modSUSQL.supCreateRecordset. Each handler first calls modSULIB.supValidaCampo and stops when it
' returns False. When a value is rejected, the handler shows a message and calls supVoltaCampo on
' the field. Handler exceptions go to modRotinas.supTrataErro. The helpers share class state:
' loccdPessoa names the current person in duplicate checks, reloads and new-code generation;
' snpNavega holds the browse list; locErroExclusao carries the stop signal through the
' related-table deletion chain.
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GP.Dominio
Imports GP.Comum

Partial Public Class clrPessoa
    Inherits SUControlador

    ''' <summary>
    ''' Checks the payroll-number field on leave; when the field is required, the fill check runs
    ''' only after the general validation passes, and its result is not needed here because nothing
    ''' follows it.
    ''' </summary>
    Public Sub txtnrFolha_Leave()
        Try
            If Not modSULIB.supValidaCampo(txtnrFolha) Then Exit Sub
            If txtnrFolha.Required Then
                modSULIB.supCampoPreenchido(txtnrFolha)
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the PIS field on leave in stages: required-field checks, normalising empty input, a
    ''' checksum test, and a duplicate search against other people.
    ''' </summary>
    Public Sub mskNrPis_Leave()
        Try
            If Not modSULIB.supValidaCampo(mskNrPis) Then Exit Sub
            If mskNrPis.Required Then
                If Not modSULIB.supCampoPreenchido(mskNrPis) Then Exit Sub
                ' String6 builds a run of nines as long as the typed text, so any all-nines entry
                ' is rejected when the field is required; for example "99999999999" (11 chars)
                ' equals String6(11, "9").
                If mskNrPis.Text = VB6Methods.String6(VB6Methods.Len6(mskNrPis.Text), "9") Then
                    modSULIB.supSMsgBox("Número do PIS inválido! Conteúdo obrigatório.", 48)
                    modSULIB.supVoltaCampo(mskNrPis)
                    Exit Sub
                End If
            End If
            ' Empty or zero input is stored as "0" so later numeric conversions never see an empty
            ' string. A required field then gets its mandatory-content message. The handler always
            ' exits here, so the checksum and duplicate checks never run for zero.
            If mskNrPis.Text = "" Or Val(mskNrPis.Text) = 0 Then
                mskNrPis.Text = "0"
                If mskNrPis.Required Then
                    modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    modSULIB.supVoltaCampo(mskNrPis)
                End If
                Exit Sub
            End If
            ' The numeric value 99999999999 skips the checksum. When the field is required, an
            ' entry like "99999999999" was already rejected at the all-nines test, so this bypass
            ' only matters for optional fields or for longer text such as "099999999999".
            If CDbl(mskNrPis.Text) = 99999999999.0 Then Exit Sub
            If Not modGPLIB.supValidaPis(mskNrPis.Text) Then
                modSULIB.supSMsgBox("Número do PIS inválido.", 48)
                modSULIB.supVoltaCampo(mskNrPis)
                Exit Sub
            End If
            ' The search excludes the person being edited (cdPessoa <> loccdPessoa), so re-saving
            ' the same PIS is not a duplicate. The PIS text is concatenated unquoted, so the
            ' column is compared as a number. No recordset argument is passed, and the result is
            ' read from modSUSQL.glbSnapShot.
            If Not modSUSQL.supCreateRecordset("Select * from Pessoa where cdPessoa <> " & loccdPessoa & " and nrPis = " & mskNrPis.Text, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma) Then Exit Sub
            ' Follows VB's MsgBox codes, where 4 asks Yes/No and 7 means No. A match plus a No
            ' answer clears the field and returns focus. A Yes answer keeps the duplicate.
            If Not modSUSQL.glbSnapShot.EOF AndAlso modSULIB.supFMsgBox("PIS/PASEP já informado, deseja duplicar?", 4, 0) = 7 Then
                mskNrPis.Clear()
                modSULIB.supVoltaCampo(mskNrPis)
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the input mask from the current text length, so short registration numbers and long
    ''' segmented ones each get their own layout. If the field is required and the fill check fails,
    ''' the mask is left as it was.
    ''' </summary>
    Public Sub msknrRegistro_Leave()
        Try
            If msknrRegistro.Required AndAlso Not modSULIB.supCampoPreenchido(msknrRegistro) Then Exit Sub
            ' Empty text gets the short numeric mask and "0". Text under 12 characters (for
            ' example "12345") keeps the short mask. Anything of 12 or more switches to the long
            ' grouped mask.
            If msknrRegistro.Text = "" Then
                msknrRegistro.Mask = "##########0"
                msknrRegistro.Text = "0"
            ElseIf VB6Methods.Len6(msknrRegistro.Text) < 12 Then
                msknrRegistro.Mask = "##########0"
            Else
                msknrRegistro.Mask = "00000000000 0000 0 0000 000 0000000 00"
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the electoral-section field on leave; the fill check runs only when the general
    ''' validation passes.
    ''' </summary>
    Public Sub mskNrSecaoEleitoral_Leave()
        Try
            If Not modSULIB.supValidaCampo(mskNrSecaoEleitoral) Then Exit Sub
            If mskNrZonaEleitoral.Required Then
                modSULIB.supCampoPreenchido(mskNrSecaoEleitoral)
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the voter-title field on leave. When the field is required, the number is converted
    ''' with CDbl and checked by ValidaTituloEleitor before the optional path runs.
    ''' </summary>
    Public Sub mskNrTituloEleitoral_Leave()
        Try
            If Not modSULIB.supValidaCampo(mskNrTituloEleitoral) Then Exit Sub
            If mskNrTituloEleitoral.Required Then
                If Not modSULIB.supCampoPreenchido(mskNrTituloEleitoral) Then Exit Sub
                If Not modGPLIB.ValidaTituloEleitor(CDbl(mskNrTituloEleitoral.Text), False) Then
                    modSULIB.supSMsgBox("Número do Título de Eleitor inválido! Conteúdo obrigatório.", 48)
                    modSULIB.supVoltaCampo(mskNrTituloEleitoral)
                    Exit Sub
                End If
            End If
            ' Empty or zero input becomes "0" and is accepted without validation. Any other value
            ' is validated, so a required, valid title passes through ValidaTituloEleitor twice.
            If mskNrTituloEleitoral.Text = "" Or Val(mskNrTituloEleitoral.Text) = 0 Then
                mskNrTituloEleitoral.Text = "0"
            ElseIf Not modGPLIB.ValidaTituloEleitor(CDbl(mskNrTituloEleitoral.Text), False) Then
                modSULIB.supSMsgBox("Número do Título de Eleitor inválido.", 48)
                modSULIB.supVoltaCampo(mskNrTituloEleitoral)
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the electoral-zone field on leave, requiring it to be filled only when the field is
    ''' marked required.
    ''' </summary>
    Public Sub mskNrZonaEleitoral_Leave()
        Try
            If Not modSULIB.supValidaCampo(mskNrZonaEleitoral) Then Exit Sub
            If mskNrZonaEleitoral.Required Then
                modSULIB.supCampoPreenchido(mskNrZonaEleitoral)
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads snpNavega with code and name for two groups: employees the current user may see, via
    ''' the clause LIB_FuncionarioPermissao appends right after the join, and people with no
    ''' Funcionario row. UNION merges both lists without duplicates, and the list is sorted by name
    ''' for browsing.
    ''' </summary>
    Private Sub NavegaMonta()
        modSUSQL.supCreateRecordset("SELECT Pessoa.cdPessoa, Pessoa.NmPessoa FROM Pessoa" & _
                                    "  INNER JOIN Funcionario ON Funcionario.cdPessoa = Pessoa.cdPessoa" & _
                                    modGPLIB.LIB_FuncionarioPermissao(modSULIB.glbCdUsuario, "Funcionario") & _
                                    "  UNION " & _
                                    " SELECT Pessoa.cdPessoa, Pessoa.NmPessoa FROM Pessoa" & _
                                    "   LEFT JOIN Funcionario ON Funcionario.cdPessoa = Pessoa.cdPessoa" & _
                                    "  WHERE Funcionario.cdpessoa is null" & _
                                    "  ORDER BY NmPessoa", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, snpNavega)
    End Sub

    ''' <summary>
    ''' Moves the browse cursor by action name and keeps it on a record at the ends. For example,
    ''' "Proximo" on the last row hits EOF and MoveLast puts it back on that row. An unknown action
    ''' goes to the first row. An empty list is left untouched.
    ''' </summary>
    Private Sub NavegaPosiciona(ByVal PAcao As String)
        If snpNavega.RecordCount > 0 Then
            Select Case PAcao
                Case "Primeiro"
                    snpNavega.MoveFirst()
                Case "Anterior"
                    snpNavega.MovePrevious()
                    If snpNavega.BOF Then snpNavega.MoveFirst()
                Case "Proximo"
                    snpNavega.MoveNext()
                    If snpNavega.EOF Then snpNavega.MoveLast(0)
                Case "Ultimo"
                    snpNavega.MoveLast(0)
                Case Else
                    snpNavega.MoveFirst()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Runs only the general validation on the radio option; the option handlers below follow the
    ''' same one-call pattern.
    ''' </summary>
    Public Sub optCasamento_Leave()
        Try
            modSULIB.supValidaCampo(optCasamento)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optCompleto_Leave()
        Try
            modSULIB.supValidaCampo(optCompleto)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optFem_Leave()
        Try
            modSULIB.supValidaCampo(optFem)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optMasc_Leave()
        Try
            modSULIB.supValidaCampo(optMasc)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optNascimento_Leave()
        Try
            modSULIB.supValidaCampo(optNascimento)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optSimplificado_Leave()
        Try
            modSULIB.supValidaCampo(optSimplificado)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns "code@date" for the person's most recent instruction event, taking the first row of
    ''' a date-descending query. It returns "0@0" when the query fails or finds nothing, so callers
    ''' can always split on "@".
    ''' </summary>
    Private Function procuraInstrucaoPessoa(ByVal parcdPessoa As Integer) As Object
        Dim locRetorno As Object = "0@0"
        Dim snpInstrucao As DAORecordset = Nothing
        ' The early return on query failure leaves snpInstrucao unopened, which is why Close is
        ' only reached after a successful query.
        If Not modSUSQL.supCreateRecordset("SELECT * FROM EventoFuncional where cdPessoa = " & parcdPessoa & " AND cdEvento = " & CInt(modComum.glbcdEventoInstrucao) & " Order By dtEventoOcorrencia DESC", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, snpInstrucao) Then Return locRetorno
        If Not snpInstrucao.EOF Then
            locRetorno = snpInstrucao("cdOcorrencia").Value & "@" & snpInstrucao("dtEventoOcorrencia").Value
        End If
        snpInstrucao.Close()
        Return locRetorno
    End Function

    ''' <summary>
    ''' Despite its name, this returns the admission date, as text, of the person's latest contract
    ''' with no termination date. It returns "" when the query fails or no such contract exists. It
    ''' overwrites the shared locSQL buffer.
    ''' </summary>
    Private Function ProcuraMatricula(ByVal PcdPessoa As Integer) As String
        Dim locRetorno As String = ""
        Dim snpFuncionario As DAORecordset = Nothing
        locSQL = "Select * from Funcionario "
        locSQL &= " where cdPessoa =" & PcdPessoa
        locSQL &= " and dtRescisao is null"
        locSQL &= " order by dtAdmissao Desc"
        If Not modSUSQL.supCreateRecordset(locSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, snpFuncionario) Then Return locRetorno
        If Not snpFuncionario.EOF Then
            locRetorno = CStr(snpFuncionario("dtAdmissao").Value)
        End If
        snpFuncionario.Close()
        Return locRetorno
    End Function

    ''' <summary>
    ''' Reloads snpPessoa and snpEnderecoPessoa for loccdPessoa, so the form's recordsets reflect
    ''' what is stored. If the person query fails, the address recordset is not reloaded.
    ''' </summary>
    Private Sub ReabreArquivo()
        If Not modSUSQL.supCreateRecordset("Select * from Pessoa where cdPessoa =" & loccdPessoa, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, snpPessoa) Then Exit Sub
        modSUSQL.supCreateRecordset("Select * from EnderecoPessoa where cdPessoa =" & loccdPessoa, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, snpEnderecoPessoa)
    End Sub

    ''' <summary>
    ''' Assigns a new person code only when loccdPessoa is 0; an existing record keeps its code. The
    ''' next code is the highest stored code plus one (for example 57 becomes 58), or 1 on an empty
    ''' table. If the query fails, the code stays 0.
    ''' </summary>
    Private Sub sequencia()
        If loccdPessoa <> 0 Then Exit Sub
        If Not modSUSQL.supCreateRecordset("Select cdPessoa from Pessoa order by cdPessoa DESC", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, SnpConsulta) Then Exit Sub
        If SnpConsulta.EOF Then
            loccdPessoa = 1
        Else
            loccdPessoa = CDbl(SnpConsulta("cdPessoa").Value + 1)
        End If
        SnpConsulta.Close()
    End Sub

    ''' <summary>
    ''' Resets locErroExclusao, then calls ExcluiFuncRelacionamentos for each related table in a
    ''' fixed order. It stops at the first call that leaves the flag at -1, so the tables after a
    ''' failure are not processed, and the flag still holds -1 when this returns.
    ''' </summary>
    Private Sub TestaIntegridadeFuncionario()
        locErroExclusao = 0
        ExcluiFuncRelacionamentos("AV_Funcionario")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("AV_Resposta")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("BaseEncargos")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("Beneficiario")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("Cheque")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("ContratoAnterior")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("DependenteVerba")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("DirfAcerto")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("EventoFuncional")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("Fgts")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("FichaFinanceira")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("FolhaFerias")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("FuncionarioLinha")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("FuncionarioMensagem")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("HistoricoAfastamento")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("HistoricoAfastamentoIntervalo")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("HistoricoAgenteNocivo")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("HistoricoAlteracaocadastral")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("HistoricoCalendario")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("HistoricoCalendarioDia")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("HistoricoCargo")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("HistoricoCedencia")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("HistoricoFaixaTempo")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("HistoricoFaixaTempoConcessao")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("HistoricoFaixaTempoPagto")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("HistoricoFuncionario")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("HistoricoFundoPrevidencia")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("HistoricoGrupoFuncional")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("HistoricoLotacao")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("HistoricoMedia")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("HistoricoRescisao")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("HistoricoSalarial")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("HistoricoSindicato")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("HistoricoTempoServicoContr")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("HistoricoVinculo")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("IndicadorFuncionalFuncionario")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("Liquido")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("MovimentoAtoLegal")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("MovimentoEmprestimo")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("MovimentoEscala")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("MovimentoFaixaTempo")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("MovimentoFixo")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("MovimentoFrequencia")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("MovimentoFuncao")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("MovimentoRateioFuncionario")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("MovimentoTransporte")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("MovimentoVariavel")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("Periodo13SAquisicao")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("Periodo13SAquisicaoMesesTrab")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("Periodo13sAquisicaoProvisao")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("Periodo13SParcelas")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("PeriodoAquisicao")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("PeriodoAquisicaoProvisao")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("PeriodoConcessao")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("PppCat")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("PppControle")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("PppEmissao")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("PeriodoAquisicaoProvisao")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("PppEpi")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("PppExameAudio")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("PppExameClinico")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("PppExames")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("PppLtcat")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("RaisFuncionario")
        If locErroExclusao = -1 Then Exit Sub
        ExcluiFuncRelacionamentos("TabelaValida")
        If locErroExclusao = -1 Then Exit Sub
    End Sub

    ''' <summary>
    ''' Looks up the marital-status description for a code. It returns "" when the query fails or
    ''' the code does not exist, so callers can display the result directly.
    ''' </summary>
    Private Function TrazEstadoCivil(ByVal PEstadoCivil As Short) As String
        Dim locRetorno As String = ""
        Dim snpEstadoCivil As DAORecordset = Nothing
        If Not modSUSQL.supCreateRecordset("SELECT * FROM EstadoCivil where cdEstadoCivil = " & PEstadoCivil, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, snpEstadoCivil) Then Return locRetorno
        If Not snpEstadoCivil.EOF Then
            locRetorno = CStr(snpEstadoCivil("DSEstadoCivil").Value)
        End If
        snpEstadoCivil.Close()
        Return locRetorno
    End Function

    ''' <summary>
    ''' Looks up the nationality description for a code. It returns "" when the query fails or no
    ''' row matches, and closes the recordset only after a successful query.
    ''' </summary>
    Private Function TrazNacionalidade(ByVal PNacionalidade As Short) As String
        Dim locRetorno As String = ""
        Dim snpNacionalidade As DAORecordset = Nothing
        If Not modSUSQL.supCreateRecordset("SELECT * FROM Nacionalidade where cdNacionalidade = " & PNacionalidade, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, snpNacionalidade) Then Return locRetorno
        If Not snpNacionalidade.EOF Then
            locRetorno = CStr(snpNacionalidade("dsNacionalidade").Value)
        End If
        snpNacionalidade.Close()
        Return locRetorno
    End Function

    ''' <summary>
    ''' Checks the reservist-category field on leave. The fill check runs only when the general
    ''' validation passes and the field is marked required.
    ''' </summary>
    Public Sub txtCategoriaReservista_Leave()
        Try
            If Not modSULIB.supValidaCampo(txtCategoriaReservista) Then Exit Sub
            If txtCategoriaReservista.Required Then
                modSULIB.supCampoPreenchido(txtCategoriaReservista)
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class

' Builds the DORVOLIX export files from company database data, with helper queries that read
' salary history, registration fields and job vacancy counts. GeraResponsavel walks
' DORVOLIXResponsavel and writes one fixed-width line per row to Responsavel.txt. Checkbox
' handlers pick each export's file name through LostFocusCampos, which places the full path in
' txtNMArquivo. Queries and output share form state: glbSQL, the dtDe/dtAte range in
' dadosSelecaoFuncionario, locTxtNomeArq, locNroArquivo and locCancela. subTestaMarcaTodos and
' subMarcaTodos keep the select-all box and the individual boxes in step.
Imports Torravo.GP.Dominio
Imports VBLibrary
Imports SULibrary
Imports Torravo.GP.DAO

Partial Public Class frmDORVOLIXGera
    Inherits frmBase

#Region " Declaracoes "

#End Region

#Region " Funções "

    ''' <summary>
    ''' Returns the salary structure key of the newest qualifying HistoricoSalarial row, and sets
    ''' PValor to that row's VlSalarioFaixa. PValor stays 0 and the result is "" when no row
    ''' qualifies or its structure or group code is not positive.
    ''' </summary>
    Private Function BuscaHistoricoSalarial(ByVal PMatricula, ByVal PsqContrato, ByRef PValor) As String

        Dim rs As DAORecordset

        Dim vEstrutura As String = ""

        PValor = 0

        ' TOP 1 together with the ORDER BY dtGravacao Desc below picks the most recently recorded
        ' row among those the filters admit.
        glbSQL = "SELECT TOP 1 * FROM HistoricoSalarial"
        glbSQL &= " WHERE cdMatricula = " & PMatricula
        glbSQL &= " AND sqContrato =" & PsqContrato

        ' Leaves out simulated entries and rows that come from function moves.
        glbSQL = glbSQL & " AND inSimulado = 0 AND inMovtoFuncao = 0"

        ' Adding one month and subtracting one day gives the day before the same date next month.
        ' For a glbDtRef of 03/01 this is 04/01 minus one day, 03/31, so history recorded through
        ' the end of that month is included.
        glbSQL = glbSQL & " and (HistoricoSalarial.dtHistorico <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", +1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#)"
        ' A row qualifies when either its salary start date or its validity date is on or before
        ' the selection end date dtAte. Rows where both are null are excluded.
        glbSQL = glbSQL & " and ((not(HistoricoSalarial.dtInicioValidadeSalario is null) and HistoricoSalarial.dtInicioValidadeSalario <= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   or (not(HistoricoSalarial.dtValidade is null) and HistoricoSalarial.dtValidade <= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#))"
        glbSQL = glbSQL & " ORDER BY HistoricoSalarial.dtGravacao Desc"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.habDynaset, glbPlataforma, rs) Then

            If Not rs.EOF Then

                ' Both the structure code and the range group code must be positive for a key to
                ' be built. Otherwise the empty key and zero value are kept.
                If rs("cdEstruturaSalarial").Value > 0 And rs("cdGrupoFaixaSalarial").Value > 0 Then

                    ' Example: structure 12, group 3 and sequence 5 give "0012@0003@05@", followed
                    ' by the salary start date as mm/dd/yyyy when it is a valid date.
                    vEstrutura = VB6Methods.Format6(rs("cdEstruturaSalarial").Value, "0000", 0, 0) & "@" & VB6Methods.Format6(rs("cdGrupoFaixaSalarial").Value, "0000", 0, 0) & "@" & VB6Methods.Format6(rs("nrSequenciaFaixa").Value, "00", 0, 0) & "@"

                    If VB6Methods.IsDate6(rs("dtInicioValidadeSalario").Value) Then

                        vEstrutura = vEstrutura & VB6Methods.Format6(rs("dtInicioValidadeSalario").Value, "mm/dd/yyyy", 0, 0)
                    Else
                        vEstrutura = vEstrutura & ""

                    End If

                    PValor = rs("VlSalarioFaixa").Value

                End If

            End If

            rs.Close()

            ' The key is assigned only inside the successful-query branch.
            BuscaHistoricoSalarial = vEstrutura

        End If

    End Function

    ''' <summary>
    ''' Reads the single column named by PCampo from the DORVOLIXCadastro row for this registration
    ''' number and contract. It returns "" when no row matches.
    ''' </summary>
    Private Function BuscaInformacaoCadastroTC(ByVal PMatricula, ByVal PContrato, ByVal PCampo) As String

        BuscaInformacaoCadastroTC = ""

        ' PCampo is placed directly into the SELECT list, so it must be an actual column name. The
        ' row is read through glbSnapShot rather than a local recordset.
        If supCreateRecordset("Select " & PCampo & " from DORVOLIXCadastro where CdMatricula = " & PMatricula & " and SqContrato = " & PContrato, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.habDynaset, glbPlataforma) Then

            If Not glbSnapShot.EOF Then
                ' Appending "" turns the field value into a String for the return value.
                BuscaInformacaoCadastroTC = glbSnapShot.Fields(PCampo).Value & ""
            End If

            glbSnapShot.Close()

        End If

    End Function

    ' Esta funcao pergunta se o Cargo esta disponivel.

    Private Function BuscaVagas(ByVal pCargo, ByVal PDisponivel) As Short

        Dim vNrVaga As Short = 0
        Dim vOBJ As clsQuadroVagas

        vOBJ = New clsQuadroVagas

        BuscaVagas = 0

        ' The total is queried in both branches but used only when PDisponivel is false.
        vNrVaga = vOBJ.RetornaQuantidadeVagas(pCargo, dadosSelecaoFuncionario.dtAte, "<=")

        If PDisponivel Then
            ' Qtd de funcionarios Ocupados ate Data
            BuscaVagas = vOBJ.RetornaQuantidadeVagasOcupadas(pCargo, VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0), 0, 0) + vOBJ.RetornaQuantidadeMovimentoFuncao(pCargo, dadosSelecaoFuncionario.dtDe, dadosSelecaoFuncionario.dtAte, locTabelaWork, 0, 0)
        Else
            BuscaVagas = vNrVaga
        End If

        vOBJ = Nothing

    End Function

#End Region

#Region " Metodos "

    ' Gera a Responsável
    Private Function GeraResponsavel() As Short

        Dim vNmArquivo As String = "Responsavel.txt"
        Dim vLogradouro, vEndereco, vComplemento As String
        vLogradouro = ""
        vEndereco = ""
        vComplemento = ""

        pnlAviso.Caption = "Aguarde... Gerando Responsável."

        GeraResponsavel = 0

        locTxtNomeArq = vNmArquivo
        ' AbreArquivo returns -1 when the file cannot be opened, and in that case nothing is
        ' generated.
        locNroArquivo = AbreArquivo(locTxtNomeArq)

        If locNroArquivo <> -1 Then

            ' Inicializo os campos da tela
            LocTotalReg = 0
            locTotalGerado = 0
            locNrCpfAnt = 0
            LocChaveAnt = ""

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbSQL = "Select * from DORVOLIXResponsavel"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.habDynaset, glbPlataforma, snpProcesso) Then

                Do While Not snpProcesso.EOF

                    If locCancela Then
                        Exit Do
                    End If

                    ' Lets the form handle pending events between records, which is how a cancel
                    ' request can set locCancela during the loop.
                    VB6Methods.DoEvents6()

                    LocTotalReg += 1
                    pnlAviso.Caption = "Aguarde...Gerando Responsável " & LocTotalReg & " de " & snpProcesso.RecordCount

                    ' Each line is fixed width: CPF (11), name (100), address (100), complement
                    ' (100), neighbourhood (50), street number (6), CEP (8), registration+contract
                    ' (10) and an S/N flag, 386 characters in all.
                    locRegistro = VB6Methods.Format6(snpProcesso("nrCPF").Value, "00000000000", 0, 0)

                    ' Nome 
                    locNome = funTiraAcentuacao(snpProcesso("nmResponsavel").Value)
                    ' Every text field gets the same treatment: accents removed, cleaned by
                    ' LimpaDados, trimmed, upper-cased, then right-padded with spaces to its
                    ' column width.
                    locNome = LimpaDados(locNome, 1)
                    locNome = UCase(Trim(locNome))
                    locRegistro += locNome & Space(100 - VB6Methods.Len6(locNome))

                    'Logradouro 
                    vLogradouro = funTiraAcentuacao(snpProcesso("dsEndereco").Value)

                    locNome = LimpaDados(vLogradouro, 1)
                    locNome = UCase(Trim(locNome))
                    locRegistro += locNome & Space(100 - VB6Methods.Len6(locNome))

                    'Endereco 
                    vEndereco = funTiraAcentuacao(snpProcesso("DsComplemento").Value)

                    locNome = LimpaDados(vEndereco, 1)
                    locNome = UCase(Trim(locNome))
                    locRegistro += locNome & Space(100 - VB6Methods.Len6(locNome))

                    ' Bairro
                    vComplemento = ProcuraBairro(snpProcesso("cdPais").Value, snpProcesso("cdUF").Value, snpProcesso("cdMunicipio").Value, snpProcesso("cdBairro").Value)

                    locNome = LimpaDados(vComplemento, 1)
                    locNome = UCase(Trim(locNome))
                    locRegistro += locNome & Space(50 - VB6Methods.Len6(locNome))

                    'Numero da Rua
                    locRegistro += VB6Methods.Format6(snpProcesso("NrEndereco").Value, "000000", 0, 0)

                    '  CEP
                    locRegistro += VB6Methods.Format6(snpProcesso("cdCep").Value, "00000000", 0, 0)

                    ' Tudo Quando é Determinante.
                    glbItemSelect = Trim(snpProcesso("cdMatricula").Value & VB6Methods.Format6(snpProcesso("Sqcontrato").Value, "00", 0, 0))
                    locRegistro += glbItemSelect & Space(10 - VB6Methods.Len6(glbItemSelect))


                    ' S marks a responsible person linked to a registration number above zero, and
                    ' N marks all others.
                    If snpProcesso("cdMatricula").Value > 0 Then
                        locRegistro += "S"
                    Else
                        locRegistro += "N"
                    End If

                    ' Line breaks are stripped so that each record stays on one output line.
                    locRegistro = TiraEnter(locRegistro)

                    VB6FileMethods.FilePrintLine6(locNroArquivo, locRegistro)

                    locTotalGerado += 1

                    snpProcesso.MoveNext()

                Loop

                snpProcesso.Close()

                VB6FileMethods.FileClose6(locNroArquivo)

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                ' Records the last file name as generated whenever at least one line was written,
                ' even on a cancelled run.
                If locTotalGerado > 0 Then
                    locUltimoGerado = locTxtNomeArq
                End If

                If Not locCancela Then
                    GeraResponsavel = True
                End If

            End If

        End If

    End Function

#End Region

#Region " Componentes "

    ''' <summary>
    ''' Builds the full output path in txtNMArquivo. It appends ".txt" when missing
    ''' (case-insensitive), defaults the directory to the current one, and joins the two with
    ''' exactly one backslash. Example: "C:\Dados" and "Concurso.txt" give "C:\Dados\Concurso.txt".
    ''' </summary>
    Private Sub LostFocusCampos(ByVal parArquivo As String)

        locTxtNomeArq = parArquivo

        If InStr(1, locTxtNomeArq, ".txt", CompareMethod.Text) <= 0 Then
            locTxtNomeArq += ".txt"
        End If

        If LocNmDiretorio = "" Then
            LocNmDiretorio = VB6VariantMethods.CurDir6("")
        End If

        If Strings.Right(LocNmDiretorio, 1) = "\" Then
            txtNMArquivo.Text = LocNmDiretorio & Trim(locTxtNomeArq)
        Else
            txtNMArquivo.Text = LocNmDiretorio & "\" & Trim(locTxtNomeArq)
        End If

    End Sub

    Private Sub chkAdmissao_Click() Handles chkAdmissao.Click

        Try

            ' Each export checkbox follows this pattern: when ticked it proposes its own file
            ' name, then the select-all box is re-evaluated.
            If chkAdmissao.Value Then
                LostFocusCampos("AdmissaoNomeacao.txt")
            End If

            subTestaMarcaTodos(chkAdmissao)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub chkAdmissao_Leave() Handles chkAdmissao.Leave

        Try

            ' Stops here when the shared field validation rejects the checkbox.
            If Not supValidaCampo(chkAdmissao) Then
                Exit Sub
            End If

            If chkAdmissao.Value Then
                LostFocusCampos("AdmissaoNomeacao.txt")
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub chkAfastamentoDisposicao_Click() Handles chkAfastamentoDisposicao.Click

        Try

            If chkAfastamentoDisposicao.Value Then
                LostFocusCampos("AfastamentoDisposicao.txt")
            End If

            subTestaMarcaTodos(chkAfastamentoDisposicao)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub chkAfastamentoDisposicao_Leave() Handles chkAfastamentoDisposicao.Leave

        Try

            If Not supValidaCampo(chkAfastamentoDisposicao) Then
                Exit Sub
            End If

            If chkAfastamentoDisposicao.Value Then
                LostFocusCampos("AfastamentoDisposicao.txt")
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub chkAfastamentoLicenca_Leave() Handles chkAfastamentoLicenca.Leave

        Try

            If Not supValidaCampo(chkAfastamentoLicenca) Then
                Exit Sub
            End If

            If chkAfastamentoLicenca.Value Then
                ' Ticking the leave-of-absence export turns off the from/to date display in the
                ' selection data.
                dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub chkCargo_click() Handles chkCargo.Click

        Try

            If chkCargo.Value Then
                LostFocusCampos("AtualizacaoCargo.txt")
            End If

            subTestaMarcaTodos(chkCargo)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub chkCargo_Leave() Handles chkCargo.Leave

        Try

            If Not supValidaCampo(chkCargo) Then
                Exit Sub
            End If

            If chkCargo.Value Then
                LostFocusCampos("AtualizacaoCargo.txt")
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub chkConcurso_Click() Handles chkConcurso.Click

        Try

            If chkConcurso.Value Then
                LostFocusCampos("Concurso.txt")
            End If

            subTestaMarcaTodos(chkConcurso)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub chkContratacao_Click() Handles chkContratacao.Click

        Try

            If chkContratacao.Value Then
                LostFocusCampos("Contratacao.txt")
            End If

            subTestaMarcaTodos(chkContratacao)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub chkDemissaoExoneracao_Leave() Handles chkDemissaoExoneracao.Leave

        Try

            If Not supValidaCampo(chkDemissaoExoneracao) Then
                Exit Sub
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub chkDesistenciaPosse_Click() Handles chkDesistenciaPosse.Click

        Try

            If chkDesistenciaPosse.Value Then
                LostFocusCampos("DesistenciaPosse.txt")
            End If

            subTestaMarcaTodos(chkDesistenciaPosse)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub chkEspecialidade_Click() Handles chkEspecialidade.Click

        Try

            If chkEspecialidade.Value Then
                LostFocusCampos("Especialidade.txt")
            End If

            subTestaMarcaTodos(chkEspecialidade)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub chkMarcaTodos_Click() Handles chkMarcaTodos.Click

        Try

            subMarcaTodos(chkMarcaTodos)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Sets the select-all box to checked only when all twelve listed boxes are checked. Changes
    ''' made while clearing (LocLimpando), or while a different control has focus, are ignored. This
    ''' keeps subMarcaTodos's own assignments from feeding back here.
    ''' </summary>
    Public Sub subTestaMarcaTodos(ByVal parObjeto)

        If Not LocLimpando Then
            If Me.ActiveControl6.hwnd = parObjeto.hwnd Then
                chkMarcaTodos.Value = chkServidor.Value And chkCargo.Value And chkAdmissao.Value And
                                                   chkContratacao.Value And chkResponsavel.Value And
                                                   chkQuadroVagas.Value And chkTextoJuridico.Value And
                                                   chkReenquadramento.Value And chkConcurso.Value And chkResultadoConcurso.Value And chkEspecialidade.Value And
                                                   chkDesistenciaPosse.Value
            End If
        End If

    End Sub

    ''' <summary>
    ''' Copies the select-all state to the twelve export boxes, but only when the select-all box
    ''' itself has focus. This way the assignment made in subTestaMarcaTodos does not cascade back
    ''' to the individual boxes.
    ''' </summary>
    Public Sub subMarcaTodos(ByVal parObjeto)

        If Me.ActiveControl6.hwnd = parObjeto.hwnd Then
            chkServidor.Value = parObjeto.Value
            chkCargo.Value = parObjeto.Value
            chkAdmissao.Value = parObjeto.Value
            chkContratacao.Value = parObjeto.Value
            chkResponsavel.Value = parObjeto.Value
            chkQuadroVagas.Value = parObjeto.Value
            chkTextoJuridico.Value = parObjeto.Value
            chkReenquadramento.Value = parObjeto.Value
            chkConcurso.Value = parObjeto.Value
            chkResultadoConcurso.Value = parObjeto.Value
            chkEspecialidade.Value = parObjeto.Value
            chkDesistenciaPosse.Value = parObjeto.Value
        End If

    End Sub

    Private Sub chkQuadroVagas_Click() Handles chkQuadroVagas.Click

        Try

            If chkQuadroVagas.Value Then
                LostFocusCampos("QuadroVagas.txt")
            End If

            subTestaMarcaTodos(chkQuadroVagas)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try


    End Sub

#End Region

End Class

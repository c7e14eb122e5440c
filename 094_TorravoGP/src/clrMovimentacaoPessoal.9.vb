' Fills the report work table named by locNomeTabela with employee movements whose start date
' falls between LocDataInicio and LocDataFim, both inclusive. Each row is tagged by InTipo: "F"
' for leave concessions, "R" for received cessions and "E" for transfers between companies. Each
' routine builds Jet SQL in glbSQL and runs it on glbDataBaseEmpresa. The first statement that
' succeeds creates the table with SELECT ... INTO and sets locTMPCriado. Later statements append
' with INSERT INTO ... SELECT, so their columns must stay compatible with the table the first one
' created.
#Region "Imports"

Imports VB = Microsoft.VisualBasic
Imports System
Imports SUDialogs.Dialogos
Imports SUMensagens.Mensagens
Imports SULibrary.SUConstantes
Imports SULibrary.modSULIB
Imports SULibrary.SUObjetos
Imports VBLibrary
Imports SUControls
Imports SUTelas.SUFrmBase

#End Region

Partial Public Class clrMovimentacaoPessoal
    Inherits SULibrary.SUControlador

#Region "Properties"

#End Region

#Region "Controls"

    ''' <summary>
    ''' When Value is 1, Inclui_Recebidos runs its local cession query, which finds staff ceded into
    ''' a local of the chosen organograma.
    ''' </summary>
    Public WithEvents chkCedenciaLocal As SUControls.ISUCheckBox

#End Region

    ''' <summary>
    ''' Adds "F" rows from PeriodoConcessao with situation "F" or "C". Fixed zero columns stand in
    ''' for the cession and transfer fields, so the row shape matches the other queries.
    ''' </summary>
    Private Sub Inclui_Ferias()
        ' An organograma of 0 means none was chosen. The default is written back into
        ' dadosSelecaoFuncionario, so later routines in the same run reuse it.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        ' The header level is the larger of the totalization and page-break levels. For example, 2
        ' and 3 give 3. At 0 the grouping column is left out.
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        LocTamanhoMascara = 0
        If locNivelCabecalho > 0 Then
            ' The prefix length is the length of the lotacao code built down to the header level.
            ' If Monta_Lotacao returns "01.02", the length is 5 and the query selects
            ' left$(cdLotacao, 5) as x.
            LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If

        ' Errors from Execute do not stop the routine. Success is detected afterwards through
        ' Err().Number.
        On Error Resume Next
        glbSQL = ""
        ' Once the table exists, the statement becomes INSERT INTO plus SELECT. Otherwise the INTO
        ' clause added below makes the SELECT create the table.
        If locTMPCriado Then
            glbSQL = "INSERT INTO " & locNomeTabela & " "
        End If
        glbSQL = glbSQL & "SELECT ""F"" as InTipo, Lotacao.cdLotacao,"
        If locNivelCabecalho > 0 Then
            ' Column x exists only when the header level is above 0. Every statement in a run
            ' computes the level from the same selection data, so they agree on whether x is
            ' present.
            glbSQL = glbSQL & " left$(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x, "
        End If
        glbSQL = glbSQL & " Pessoa.Nmfuncionario, "
        glbSQL = glbSQL & " Funcionario.dtAdmissao, "
        glbSQL = glbSQL & " Funcionario.CdMatricula, Funcionario.SqContrato,"
        glbSQL = glbSQL & " PeriodoConcessao.DtInicioConcessao AS DtInicio,"
        glbSQL = glbSQL & " PeriodoConcessao.DtFimConcessao AS DtFim,"
        glbSQL = glbSQL & " 0 as cdLocalOrigem, 0 as cdLocalCedencia, 0 as cdEntidade, "
        glbSQL = glbSQL & " 0 As InCedido, 0 as InPagamento,"
        glbSQL = glbSQL & " 0 As cdMatriculaEntidade, 0 AS sqContratoEntidade,"
        glbSQL = glbSQL & " 0 AS cdAfastamento,"
        ' The concession type travels in dsObservacao because the shared row layout has no column
        ' of its own for it.
        glbSQL = glbSQL & " InTipoConcessao AS dsObservacao"
        If Not locTMPCriado Then
            glbSQL = glbSQL & " INTO " & locNomeTabela
        End If
        glbSQL = glbSQL & " FROM PeriodoConcessao, Pessoa, Funcionario, Lotacao, Local"
        glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        glbSQL = glbSQL & " AND   Funcionario.CdLocal = Local.cdLocal"
        glbSQL = glbSQL & " AND   Local.cdLocal = Lotacao.cdLocal"
        glbSQL = glbSQL & " AND  (PeriodoConcessao.CdMatricula = Funcionario.CdMatricula"
        glbSQL = glbSQL & " AND   PeriodoConcessao.SqContrato = Funcionario.SqContrato)"
        glbSQL = glbSQL & " AND ((inSituacaoConcessao = ""F"")"
        glbSQL = glbSQL & "   OR (inSituacaoConcessao = ""C""))"
        glbSQL = glbSQL & " AND PeriodoConcessao.DtInicioConcessao"
        ' Dates are formatted month/day/year between # delimiters, which is Jet's literal date
        ' syntax, so the filter does not depend on regional settings.
        glbSQL = glbSQL & " Between #" & Format6(LocDataInicio, "mm/dd/yyyy")
        glbSQL = glbSQL & "# AND #" & Format6(LocDataFim, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " and Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        ' funSQLSelecao appends the user's further selection conditions for the current work
        ' table.
        glbSQL = glbSQL + funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        If locTabelaWork <> "Funcionario" Then
            ' When the work table is not Funcionario, this call rewrites the finished statement to
            ' point at that table.
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If

        glbDataBaseEmpresa.Execute(glbSQL)
        ' The flag is raised only after a successful Execute. If the statement fails, the next
        ' statement still tries SELECT ... INTO.
        If Err().Number = 0 Then
            locTMPCriado = True
        End If
    End Sub

    ''' <summary>
    ''' Adds "R" rows from HistoricoCedencia. Two independent queries can run: one for cessions to a
    ''' local, one for cessions from entities.
    ''' </summary>
    Private Sub Inclui_Recebidos()
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        LocTamanhoMascara = 0
        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If

        On Error Resume Next
        ' Local cession looks for inCedido = 0. Lotacao is reached through the cession's
        ' cdLocalCedencia rather than through the employee's own local, so the organograma filter
        ' applies to the receiving local.
        If chkCedenciaLocal.Value = 1 Then
            glbSQL = ""
            If locTMPCriado Then
                glbSQL = "INSERT INTO " & locNomeTabela & " "
            End If
            glbSQL = glbSQL & "SELECT ""R"" as InTipo, Lotacao.cdLotacao,"
            If locNivelCabecalho > 0 Then
                glbSQL = glbSQL & " left$(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x, "
            End If
            glbSQL = glbSQL & " Pessoa.Nmfuncionario, "
            glbSQL = glbSQL & " Funcionario.dtAdmissao, "
            ' All HistoricoCedencia columns follow the name and admission date. This supplies the
            ' cession fields that the other queries fill with literals.
            glbSQL = glbSQL & " HistoricoCedencia.* "
            If Not locTMPCriado Then
                glbSQL = glbSQL & " INTO " & locNomeTabela
            End If
            glbSQL = glbSQL & " FROM Funcionario, Pessoa, Local, Lotacao, HistoricoCedencia"
            glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
            glbSQL = glbSQL & " AND  (Funcionario.CdMatricula = HistoricoCedencia.cdMatricula"
            glbSQL = glbSQL & " AND   Funcionario.SqContrato = HistoricoCedencia.sqContrato)"
            glbSQL = glbSQL & " AND   Local.cdLocal = Lotacao.cdLocal"
            glbSQL = glbSQL & " AND   HistoricoCedencia.cdLocalCedencia = Local.cdLocal"
            glbSQL = glbSQL & " AND   HistoricoCedencia.inCedido = 0"
            glbSQL = glbSQL & " AND   HistoricoCedencia.dtInicio"
            glbSQL = glbSQL & " Between #" & Format6(LocDataInicio, "mm/dd/yyyy")
            glbSQL = glbSQL & "# AND #" & Format6(LocDataFim, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & " and Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            glbSQL = glbSQL + funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

            If locTabelaWork <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
            End If

            glbDataBaseEmpresa.Execute(glbSQL)
            If Err().Number = 0 Then
                locTMPCriado = True
            End If
        End If

        ' The entity query runs only when its checkbox is ticked and at least one entity is
        ' listed. With an empty list it is skipped.
        If chkCedenciaEntidade.Value = 1 And lstEntidades.ListCount > 0 Then
            glbSQL = ""
            If locTMPCriado Then
                glbSQL = "INSERT INTO " & locNomeTabela & " "
            End If
            glbSQL = glbSQL & "SELECT ""R"" as InTipo, Lotacao.cdLotacao,"
            If locNivelCabecalho > 0 Then
                glbSQL = glbSQL & " left$(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x, "
            End If
            glbSQL = glbSQL & " Pessoa.Nmfuncionario, "
            glbSQL = glbSQL & " Funcionario.dtAdmissao, "
            glbSQL = glbSQL & " HistoricoCedencia.* "
            If Not locTMPCriado Then
                glbSQL = glbSQL & " INTO " & locNomeTabela
            End If
            glbSQL = glbSQL & " FROM Funcionario, Pessoa, Local, Lotacao, HistoricoCedencia"
            glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
            glbSQL = glbSQL & " AND  (Funcionario.CdMatricula = HistoricoCedencia.cdMatricula"
            glbSQL = glbSQL & " AND   Funcionario.SqContrato = HistoricoCedencia.sqContrato)"
            ' Unlike the local query, Lotacao is joined through the employee's own local. The
            ' organograma filter therefore applies to where the employee works.
            glbSQL = glbSQL & " AND   Funcionario.CdLocal = Local.cdLocal"
            glbSQL = glbSQL & " AND   Local.cdLocal = Lotacao.cdLocal"
            glbSQL = glbSQL & " AND   HistoricoCedencia.inCedido = 1"
            ' The parenthesis opened here is closed after IncluiSQLEntidade appends its entity
            ' conditions to glbSQL. The group starts from "cdEntidade > 0" so those conditions can
            ' extend it.
            glbSQL = glbSQL & " AND  (" & "cdEntidade > 0 "
            IncluiSQLEntidade()

            glbSQL = glbSQL & ")"

            If chkCedenciaEntidade.Value = 1 Then
                ' A ticked chkOnusEmpresa gives "AND inPagamento = 0". An unticked one gives "AND
                ' inPagamento = 1".
                glbSQL = glbSQL & " AND inPagamento = " & (If(chkOnusEmpresa.Value = 1, 0, 1))
            End If
            glbSQL = glbSQL & " AND HistoricoCedencia.dtInicio"
            glbSQL = glbSQL & " Between #" & Format6(LocDataInicio, "mm/dd/yyyy")
            glbSQL = glbSQL & "# AND #" & Format6(LocDataFim, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & " and Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            glbSQL = glbSQL + funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

            If locTabelaWork <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
            End If
            glbDataBaseEmpresa.Execute(glbSQL)
            If Err().Number = 0 Then
                locTMPCriado = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds "E" rows from HistoricoLotacao transfers of type "E" in two passes that differ only in
    ''' inTransferencia and in which column holds the employee's local. Both passes map the transfer
    ''' company, registration and contract into the entity columns and the dismissal type into
    ''' cdAfastamento.
    ''' </summary>
    Private Sub Inclui_Transf_Empresa()
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        LocTamanhoMascara = 0
        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If

        On Error Resume Next
        glbSQL = ""
        If locTMPCriado Then
            glbSQL = "INSERT INTO " & locNomeTabela & " "
        End If
        glbSQL = glbSQL & "SELECT ""E"" as InTipo, Lotacao.cdLotacao,"
        If locNivelCabecalho > 0 Then
            glbSQL = glbSQL & " left$(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x, "
        End If
        glbSQL = glbSQL & " Pessoa.Nmfuncionario, "
        glbSQL = glbSQL & " Funcionario.dtAdmissao, "
        glbSQL = glbSQL & " Funcionario.CdMatricula, Funcionario.SqContrato,"
        glbSQL = glbSQL & " HistoricoLotacao.DtTransferencia AS DtInicio,"
        ' Transfers have no end date or note, so both are NULL to fill the shared row layout.
        glbSQL = glbSQL & " NULL AS DtFim,"
        glbSQL = glbSQL & " 0 as cdLocalOrigem,"
        ' In this pass, with inTransferencia "O", the employee's local goes into cdLocalCedencia
        ' and InCedido is 0.
        glbSQL = glbSQL & " Funcionario.cdLocal as cdLocalCedencia,"
        glbSQL = glbSQL & " CdEmpresaTransf as cdEntidade, "
        glbSQL = glbSQL & " 0 As InCedido, 0 as InPagamento,"
        glbSQL = glbSQL & " CdMatriculaTransf As cdMatriculaEntidade, "
        glbSQL = glbSQL & " SqContratoTransf AS sqContratoEntidade,"
        glbSQL = glbSQL & " cdTipoDesligamento AS cdAfastamento,"
        glbSQL = glbSQL & " NULL AS dsObservacao"

        If Not locTMPCriado Then
            glbSQL = glbSQL & " INTO " & locNomeTabela
        End If
        glbSQL = glbSQL & " FROM Funcionario, Pessoa, Local, Lotacao, HistoricoLotacao"
        glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        glbSQL = glbSQL & " AND   Funcionario.CdLocal = Local.cdLocal"
        glbSQL = glbSQL & " AND  (HistoricoLotacao.CdMatricula = Funcionario.CdMatricula"
        glbSQL = glbSQL & " AND   HistoricoLotacao.SqContrato = Funcionario.SqContrato)"
        glbSQL = glbSQL & " AND   Lotacao.cdLocal = Local.cdLocal"

        ' Both filters are wrapped in parentheses and compared with string literals, because
        ' TpTransferencia and inTransferencia are one-letter codes.
        glbSQL = glbSQL & " AND  (HistoricoLotacao.TpTransferencia=""E"")"
        glbSQL = glbSQL & " AND  (HistoricoLotacao.inTransferencia=""O"")"

        glbSQL = glbSQL & " AND   HistoricoLotacao.DtTransferencia"
        glbSQL = glbSQL & " Between #" & Format6(LocDataInicio, "mm/dd/yyyy")
        glbSQL = glbSQL & "# AND #" & Format6(LocDataFim, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " and Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

        glbSQL = glbSQL + funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        If locTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If
        glbDataBaseEmpresa.Execute(glbSQL)
        If Err().Number = 0 Then
            locTMPCriado = True
        End If

        ' The second pass rechecks locTMPCriado, so it appends to the table even when the first
        ' pass is the one that created it.
        glbSQL = ""
        If locTMPCriado Then
            glbSQL = "INSERT INTO " & locNomeTabela & " "
        End If
        glbSQL = glbSQL & "SELECT ""E"" as InTipo, Lotacao.cdLotacao,"
        If locNivelCabecalho > 0 Then
            glbSQL = glbSQL & " left$(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x, "
        End If
        glbSQL = glbSQL & " Pessoa.Nmfuncionario, "
        glbSQL = glbSQL & " Funcionario.dtAdmissao, "
        glbSQL = glbSQL & " Funcionario.CdMatricula, Funcionario.SqContrato,"
        glbSQL = glbSQL & " HistoricoLotacao.DtTransferencia AS DtInicio,"
        glbSQL = glbSQL & " NULL AS DtFim,"
        ' With inTransferencia "D", the employee's local moves to cdLocalOrigem and InCedido
        ' becomes 1. The cession local stays 0.
        glbSQL = glbSQL & " Funcionario.cdLocal as cdLocalOrigem,"
        glbSQL = glbSQL & " 0 as cdLocalCedencia,"
        glbSQL = glbSQL & " CdEmpresaTransf as cdEntidade, "
        glbSQL = glbSQL & " 1 As InCedido, 0 as InPagamento,"
        glbSQL = glbSQL & " CdMatriculaTransf As cdMatriculaEntidade, "
        glbSQL = glbSQL & " SqContratoTransf AS sqContratoEntidade,"
        glbSQL = glbSQL & " cdTipoDesligamento AS cdAfastamento,"
        glbSQL = glbSQL & " NULL AS dsObservacao"

        If Not locTMPCriado Then
            glbSQL = glbSQL & " INTO " & locNomeTabela
        End If
        glbSQL = glbSQL & " FROM Funcionario, Pessoa, Local, Lotacao, HistoricoLotacao"
        glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        glbSQL = glbSQL & " AND   Funcionario.CdLocal = Local.cdLocal"
        glbSQL = glbSQL & " AND  (HistoricoLotacao.CdMatricula = Funcionario.CdMatricula"
        glbSQL = glbSQL & " AND   HistoricoLotacao.SqContrato = Funcionario.SqContrato)"
        glbSQL = glbSQL & " AND   Lotacao.cdLocal = Local.cdLocal"

        glbSQL = glbSQL & " AND  (HistoricoLotacao.TpTransferencia=""E"")"
        glbSQL = glbSQL & " AND  (HistoricoLotacao.inTransferencia=""D"")"

        glbSQL = glbSQL & " AND HistoricoLotacao.DtTransferencia"
        glbSQL = glbSQL & " Between #" & Format6(LocDataInicio, "mm/dd/yyyy")
        glbSQL = glbSQL & "# AND #" & Format6(LocDataFim, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " and Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

        glbSQL = glbSQL + funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        If locTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If
        ' No Err().Number check follows this Execute, so locTMPCriado is not updated by this
        ' statement.
        glbDataBaseEmpresa.Execute(glbSQL)
    End Sub

End Class

' Handles deleting an organ/unit/department record in the PPA and the consistency checks that must
' pass first. The Exclui handler gates on permission, confirmation, funConsistencia and
' authorization. It then opens a transaction and removes the matching PPAOrgaoUnidade row. For
' every expense of that organ/unit/department, it gathers the relationship texts returned by
' funExcluiDadosRelOrigemAplicacao, then writes both logs before committing. funConsistencia
' returns its reason for refusal through a ByRef string, and it shares the form-level
' snfOrgaoUnidade recordset and glbSQL with the delete handler.
Imports PL.Aplicacao
Imports GARMETIX.Financeira.PL.BLL
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Helper
Imports GARMETIX.Financeira.Aplicacao.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports SULibrary
Imports VBLibrary

Partial Public Class frmPPAOrgaoUnidade2010
  Inherits SUControls.SUForm

#Region "Rotinas de Controles"

  Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
    ' Any runtime error jumps to Trata_Erro, which rolls back, reports system messages and clears
    ' the form; the same label is also reached by plain fall-through whenever the commit branch is
    ' not taken.
    On Error GoTo Trata_Erro

    Dim lngCount As Short
    Dim clsDadosRelac As New SULibrary.clsContainer
    Dim strMensagem As String = ""
    Dim strTextoRel As String = ""
    Dim strMsgErro As String = ""
    Dim intContador As Short
    Dim strTextoRelPar As String = ""
    Dim strTextoCompleto As String = ""

    ' *** se nao permite a exclusao, sai fora ***
    If Not supPermiteExclusao(Me, False, True) OrElse Not funVerificaOrgaoUnidade() OrElse Not supConfirmaExclusao() Then Exit Sub

    ' *** verifica se pode excluir o órgão/unidade e departamento ***
    If Not funConsistencia(True, strMsgErro) Then
      supSMsgBox("Não é possível excluir o cadastro." & vbCrLf & vbCrLf & strMsgErro, vbInformation)
      Exit Sub
    End If

    ' ***  verifica se possui autorização para excluir ***
    If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

    ' The container holds one string field and is used as a set of distinct relationship texts.
    clsDadosRelac.AddField("cdRelacionamento", enuContainerDataType.cvString)

    intContador = 0

    ' *** inicia a transacao ***
    Call sugBeginTrans()
    ' Called after the transaction has begun, so the delete and log inserts that follow run under
    ' it.
    Call SugBloqueiaAcessoMultiUsuario()

    ' Checks that a row exists for the full key (base row with cdChavePrimaria and nrVersao at
    ' zero); the DELETE below runs only when it does.
    glbSQL = "SELECT * FROM PPAOrgaoUnidade "
    glbSQL = glbSQL & "WHERE cdChavePrimaria = 0"
    glbSQL = glbSQL & " AND nrVersao = 0"
    glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
    glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
    glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
    glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUnidadeGestora.Text)
    glbSQL = glbSQL & " AND dtAlteracao = " & supRetornaDataSQL(mskdtAlteracao.Text)

    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.rsConsultaSQLPassThrough, glbPlataforma, snfOrgaoUnidade) Then GoTo Trata_Erro
    If Not snfOrgaoUnidade.EOF Then
      glbSQL = "Delete from PPAOrgaoUnidade "
      glbSQL = glbSQL & " WHERE cdChavePrimaria = 0"
      glbSQL = glbSQL & " AND nrVersao = 0"
      glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
      glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
      glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
      glbSQL = glbSQL & " AND dtAlteracao = " & supRetornaDataSQL(mskdtAlteracao.Text)

      If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.rsWorkExecutaSQLPassThrough, glbPlataforma) Then GoTo Trata_Erro
    End If

    ' *** selecionando as despesas do órgão/unidade/departamento ***
    Dim rstRelacionamento As New RecordSetFinanceira
    Dim strSQLRelacionamento As String = ""
    strSQLRelacionamento = " SELECT cdDespesa FROM Despesa "
    strSQLRelacionamento += "WHERE cdOrgao = " & Val(mskcdOrgao.Text)
    strSQLRelacionamento += " AND cdUnidade = " & Val(mskcdUnidade.Text)
    strSQLRelacionamento += " AND cdDepartamento = " & Val(mskcdDepartamento.Text)

    rstRelacionamento.setSQL(strSQLRelacionamento, enuBancoFinanceira.PPA)
    If rstRelacionamento.Exec() Then

      While Not rstRelacionamento.EOF

        ' A non-empty return is taken as the relationship text to report for this expense; empty
        ' means nothing to report.
        strTextoRelPar = funExcluiDadosRelOrigemAplicacao(rstRelacionamento.Value("cdDespesa"), enumTipoContaRelacionamento.coPPADespesa, False)
        If strTextoRelPar <> "" Then
          ' Locate keeps the list free of duplicates, so an expense sharing a relationship with an
          ' earlier one adds no new line.
          If Not clsDadosRelac.Locate("cdRelacionamento", strTextoRelPar) Then
            ' *** inclui o relacionamento na lista ***
            clsDadosRelac.Insert()
            clsDadosRelac.FieldByName("cdRelacionamento").AsString = strTextoRelPar
          End If
          ' Only expenses with a non-empty relationship text are listed and counted in
          ' intContador.
          strTextoCompleto &= rstRelacionamento.Value("cdDespesa") & ", "
          intContador += 1
        End If

        rstRelacionamento.MoveNext()
      End While

      ' The summary message is built only when at least one relationship was collected; otherwise
      ' strMensagem stays empty.
      If Not clsDadosRelac.EOF Then
        clsDadosRelac.OrderBy("cdRelacionamento")
        clsDadosRelac.MoveFirst()

        While Not clsDadosRelac.EOF
          strTextoRel &= clsDadosRelac.FieldByName("cdRelacionamento").AsString & vbCr
          clsDadosRelac.MoveNext()
        End While

        ' Drops the trailing ", " left by the loop, e.g. "10, 12, " becomes "10, 12".
        strTextoCompleto = Strings.Left(strTextoCompleto, VB6Methods.Len6(strTextoCompleto) - 2)

        ' *** verifica se existem registros para serem montados ***
        lngCount = clsDadosRelac.Count

        ' Singular/plural wording is chosen separately by expense count and by distinct
        ' relationship count, e.g. 2 expenses sharing 1 relationship give "As depesas ... foram
        ' excluídas do relacionamento:".
        If intContador > 1 Then
          strMensagem = "As depesas " & strTextoCompleto & " foram excluídas "
        Else
          strMensagem = "A depesa " & strTextoCompleto & " foi excluída "
        End If
        If lngCount > 1 Then
          strMensagem &= "dos relacionamentos:"
        Else
          strMensagem &= "do relacionamento:"
        End If
        strMensagem &= vbCr & strTextoRel
      End If

      ' *** fecha o recordset ***
      snfOrgaoUnidade.Close()

      ' **** montando dados para a gravaçào do Log
      ' *** controle log ***
      glbFuncao = Me.Caption
      ' Formats the key with fixed widths, e.g. organ 2, unit 5, department 10 gives "02.005.010".
      glbServico = "Exclusão: órgão/unidade/departamento " & VB6Methods.Format6(snfOrgaoUnidade("cdOrgao").Value, "00", 0, 0) _
                  & "." & VB6Methods.Format6(snfOrgaoUnidade("cdUnidade").Value, "000", 0, 0) _
                  & "." & VB6Methods.Format6(snfOrgaoUnidade("cdDepartamento").Value, "000", 0, 0)

      ' Both the general log and the TCE log must succeed for the commit to happen; if either
      ' fails, control falls through to Trata_Erro and the transaction is rolled back. The key
      ' text for organ 2, unit 5 is "2/&5/&".
      If funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") AndAlso _
        funIncluiLogTCE(VariaveisGlobais.glbDtMovimento, glbServico, "OrgaoUnidade", Val(mskcdOrgao.Text) & "/&" & Val(mskcdUnidade.Text) & "/&") Then

        rstRelacionamento = Nothing

        Call sugCommitTrans()

        ' Remote log sending happens only after the commit, so a rolled-back delete is never sent.
        Call SubEnviarLogRemoto()

        ' *** mensagem para o usuario ***
        Call supSMsgBox(strMensagem, vbExclamation)

        Call subLimpaTudo()

        clsDadosRelac = Nothing

        Exit Sub
      End If
    End If


Trata_Erro:

    Call sugRollback()
    Call sugTrataMensagensSistema()
    Call supLimpaForm(Me)

  End Sub


  ''' <summary>
  ''' Returns True only when a row with idSituacao = 1 exists for the exact organ, unit, department
  ''' and change date; a failed query or no row leaves the default False.
  ''' </summary>
  Private Function funClassificacaoDesativada() As Boolean
    Dim intResult As Integer
    Dim snfClassificacao As VBLibrary.DAORecordset
    intResult = supConsultaSQL("SELECT idSituacao FROM PPAOrgaoUnidade" _
                               & " WHERE cdOrgao = " & Val(mskcdOrgao.Text) _
                               & "   AND cdUnidade = " & Val(mskcdUnidade.Text) _
                               & "   AND cdDepartamento = " & Val(mskcdDepartamento.Text) _
                               & "   AND dtAlteracao = " & funSQLAjustaData(mskdtAlteracao.Text) _
                               & "   AND idSituacao = 1", 0, glbDataBasePAODBC, snfClassificacao)
    If intResult Then
      If Not snfClassificacao.EOF Then
        funClassificacaoDesativada = True
      End If
      snfClassificacao.Close()
    End If
  End Function

  ''' <summary>
  ''' Validates whether the record may be deleted (parExcluindoCadastro True) or changed. It returns
  ''' True only when every check passes; on refusal it returns False, and most paths fill
  ''' parMensagemErro with the reason.
  ''' </summary>
  Private Function funConsistencia(ByVal parExcluindoCadastro As Boolean, ByRef parMensagemErro As String) As Boolean
    On Error GoTo Trata_Erro

    Dim strFiltro As String = ""
    Dim intAnoRetorno As Short
    Dim intAnoExercicio As Short
    Dim sngI As Object
    Dim udtClassifInst As New ClassificacaoInstDTO
    Dim srvClassifInst As New ClassificacaoInstSRV
    Dim dtAlteracao As Date
    Dim dtAlteracaoAnterior As Date
    Dim dtExercicio
    Dim intAnoMin As Short

    ' *** inicializa ***
    funConsistencia = False

    ' *** retorna a data de alteracao anterior ***
    udtClassifInst.cdOrgao = Val(mskcdOrgao.Text)
    udtClassifInst.cdUnidade = Val(mskcdUnidade.Text)
    udtClassifInst.cdDepartamento = Val(mskcdDepartamento.Text)
    ' The service returns the next change date after the typed one; getting the typed date back is
    ' treated below as having no later version.
    dtAlteracao = srvClassifInst.RetornaProximaData(udtClassifInst, VB6Methods.CDate6(mskdtAlteracao.Text))

    ' The previous change date is used in cases 2 and 4 to decide whether child records block a
    ' deletion.
    dtAlteracaoAnterior = funVerificaDataAnterior(CDate(mskdtAlteracao.Text), False, False)

    ' *** faz a consitencia da Integração com a LOA ***
    dtExercicio = Year(CDate(mskdtAlteracao.Text))

    ' With no later version, the LOA year range runs to 2099. Otherwise it ends the year before
    ' the next version, e.g. typed 2012 and next 2015 give years 2012 to 2014.
    If dtAlteracao = VB6Methods.CDate6(mskdtAlteracao.Text) Then
      intAnoMin = 2099
    Else
      intAnoMin = Year(dtAlteracao) - 1
    End If

    On Error GoTo Trata_Erro
    ' The filter narrows only by the codes given, e.g. organ 3 with unit and department at zero
    ' gives " cdOrgao = 3".
    strFiltro = " cdOrgao = " & Val(mskcdOrgao.Text)
    If Val(mskcdUnidade.Text) > 0 Then
      strFiltro = strFiltro & " AND cdUnidade = " & Val(mskcdUnidade.Text)
    End If
    If Val(mskcdDepartamento.Text) > 0 Then
      strFiltro = strFiltro & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
    End If

    intAnoRetorno = funIntegridadeDespesaLOA(strFiltro, intAnoExercicio, dtExercicio, intAnoMin)

    ' Return 1 means an expense exists in LOA year intAnoExercicio, and the message names the most
    ' specific level filled in. Return 2 means that LOA database could not be opened, and it exits
    ' without moving the focus back.
    If intAnoRetorno > 0 Then
      If intAnoRetorno = 1 Then
        If Val(mskcdDepartamento.Text) > 0 Then
          ' The department field's caption is shown without its last character.
          parMensagemErro = "Existe no exercício de " & intAnoExercicio & " Despesa cadastrada para este Órgão, Unidade e " & Strings.Left(mskcdDepartamento.Caption, VB6Methods.Len6(mskcdDepartamento.Caption) - 1) & "."
        ElseIf Val(mskcdUnidade.Text) > 0 Then
          parMensagemErro = "Existe no exercício de " & intAnoExercicio & " Despesa cadastrada para este Órgão e Unidade."
        Else
          parMensagemErro = "Existe no exercício de " & intAnoExercicio & " Despesa cadastrada para este Órgão."
        End If
      ElseIf intAnoRetorno = 2 Then
        parMensagemErro = "Não foi possível efetuar a abertura do banco de dados da LOA " & intAnoExercicio _
                        & " que consta na integração de exercícios. "
        Exit Function
      End If
      Call supVoltaCampo(sbbButtonBar)
      Exit Function
    Else
      ' *** consiste se existe transferência ***
      If Val(mskcdUnidade.Text) = 0 And Val(mskcdDepartamento.Text) = 0 Then
        Dim rstLOA As VBLibrary.DAORecordset
        glbSQL = "SELECT TOP 1 * FROM TransferenciaFinanceiraLOA"
        glbSQL = glbSQL & " WHERE (cdUnidadeGestoraOrigem = " & Val(mskcdOrgao.Text)
        glbSQL = glbSQL & " OR cdUnidadeGestoraDestino = " & Val(mskcdOrgao.Text) & ")"
        ' Two-digit years index the per-year LOA connection arrays, e.g. 2012 to 2014 loops 12 to
        ' 14; years whose glbErroBancoLOA entry is non-zero are skipped.
        For sngI = CShort(Strings.Right(CStr(dtExercicio), 2)) To CShort(Strings.Right(CStr(intAnoMin), 2))
          If glbErroBancoLOA(sngI) = 0 Then
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseLOA(sngI), glbDataBaseLOAODBC(sngI), TipoRecordset.rsConsultaSQLPassThrough, glbPlataforma, rstLOA) Then
              ' A failed query ends the check returning False without a message.
              Exit Function
            End If
            If Not rstLOA.EOF Then
              rstLOA.Close()
              parMensagemErro = "Existem transferências financeiras cadastradas para este Órgão."
              Exit Function
            End If
            rstLOA.Close()
          End If
        Next sngI
      End If
    End If

    ' bytConsultar records which level is checked: 1 exact department, 2 departments under a unit,
    ' 3 unit without departments, 4 units under an organ; 0 would skip the query.
    Dim bytConsultar As Short = 0

    glbSQL = "SELECT * FROM PPAOrgaoUnidade"
    glbSQL += " WHERE cdChavePrimaria = 0"

    ' verificando se algum registro possui os registros abaixo cadastrado
    glbSQL &= " AND cdOrgao = " & Val(mskcdOrgao.Text)
    If Val(mskcdDepartamento.Text) > 0 Then
      glbSQL &= " AND cdUnidade = " & Val(mskcdUnidade.Text)
      glbSQL &= " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
      glbSQL &= " AND dtAlteracao = " & supRetornaDataSQL(mskdtAlteracao.Text)
      bytConsultar = 1

    ElseIf Val(mskcdUnidade.Text) > 0 And glbUsaDepartamento = True Then
      glbSQL &= " AND cdUnidade = " & Val(mskcdUnidade.Text)
      glbSQL &= " AND cdDepartamento > 0"
      ' When a later version exists, child rows are limited to those dated before it.
      If dtAlteracao <> VB6Methods.CDate6(mskdtAlteracao.Text) Then
        glbSQL &= " AND dtAlteracao < " & supRetornaDataSQL(dtAlteracao)
      End If
      bytConsultar = 2
    ElseIf Val(mskcdUnidade.Text) > 0 And glbUsaDepartamento = False Then
      glbSQL &= " AND cdUnidade = " & Val(mskcdUnidade.Text)
      glbSQL &= " AND dtAlteracao = " & supRetornaDataSQL(mskdtAlteracao.Text)
      bytConsultar = 3
    Else
      glbSQL &= " AND cdUnidade > 0"
      If dtAlteracao <> VB6Methods.CDate6(mskdtAlteracao.Text) Then
        glbSQL &= " AND dtAlteracao < " & supRetornaDataSQL(dtAlteracao)
      End If
      bytConsultar = 4
    End If

    ' *** verifica se o cadastro esta em vigência ***
    If parExcluindoCadastro = False Then
      glbSQL &= " AND dtAlteracao = (SELECT MAX(dtAlteracao) FROM PPAOrgaoUnidade Vigencia"
      glbSQL &= "                     WHERE Vigencia.cdOrgao = PPAOrgaoUnidade.cdOrgao"
      glbSQL &= "                       AND Vigencia.cdUnidade = PPAOrgaoUnidade.cdUnidade"
      glbSQL &= "                       AND Vigencia.cdDepartamento = PPAOrgaoUnidade.cdDepartamento"
      glbSQL &= "                       AND Vigencia.dtAlteracao <= " & funSQLAjustaData(mskdtAlteracao.Text)
      glbSQL &= "                   )"
      glbSQL &= " AND idSituacao = 0"
    End If

    ' *** consiste se existe algum cadastro de departamento na data ***
    If bytConsultar Then

      If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.rsConsultaSQLPassThrough, glbPlataforma, snfOrgaoUnidade) Then GoTo Trata_Erro
      Select Case bytConsultar
        Case 1
          ' Cases 1 and 3 fail only on deletion, when the exact record is missing.
          If snfOrgaoUnidade.EOF And parExcluindoCadastro Then
            parMensagemErro = "Orgão, Unidade e " & Strings.Left(mskcdDepartamento.Caption, VB6Methods.Len6(mskcdDepartamento.Caption) - 1) & ", não encontrado."
            GoTo Trata_Finaliza
          End If

        Case 2
          ' Cases 2 and 4 fail when child rows exist and either this is not a deletion or the
          ' previous change date equals the typed date.
          If ((dtAlteracaoAnterior = VB6Methods.CDate6(mskdtAlteracao.Text) Or parExcluindoCadastro = False) And snfOrgaoUnidade.EOF = False) Then
            parMensagemErro = "Orgão, Unidade com " & Strings.Left(mskcdDepartamento.Caption, VB6Methods.Len6(mskcdDepartamento.Caption) - 1) & " cadastrada, ajuste antes a " & Strings.Left(mskcdDepartamento.Caption, VB6Methods.Len6(mskcdDepartamento.Caption) - 1) & "! "
            GoTo Trata_Finaliza
          End If

        Case 3
          If snfOrgaoUnidade.EOF And parExcluindoCadastro Then
            parMensagemErro = "Orgão e Unidade, não encontrado."
            GoTo Trata_Finaliza
          End If

        Case 4
          If ((dtAlteracaoAnterior = VB6Methods.CDate6(mskdtAlteracao.Text) Or parExcluindoCadastro = False) And snfOrgaoUnidade.EOF = False) Then
            parMensagemErro = "Orgão com Unidade cadastradas."
            GoTo Trata_Finaliza
          End If
      End Select

      snfOrgaoUnidade.Close()
    End If

    ' Clears the shared SQL text before reporting success.
    glbSQL = ""
    funConsistencia = True
    Exit Function

' Refusal exit: closes the recordset and returns False with parMensagemErro already set.
Trata_Finaliza:
    snfOrgaoUnidade.Close()
    Exit Function

' Unexpected errors show the translated error and return False, leaving parMensagemErro as it was.
Trata_Erro:
    Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    Exit Function
  End Function

#End Region

End Class

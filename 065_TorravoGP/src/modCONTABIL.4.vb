' Checks the accounting setup of one integration type against the rows of the calculation table
' passed in, and prints a report for each kind of gap it finds. The first pass takes the required
' fields of each classification type and lists the verbas whose Variavel row has that field zero,
' blank or null. The rest depends on whether any row in PTabela has cdVerbaRetencao > 0. If so,
' three more checks follow on retention verbas and employees. If not, a single check looks for
' retention verbas with no matching Variavel row. Each report starts only when its first line is
' due, and the function returns -1 if any line was printed, otherwise 0.
Imports VBLibrary
Imports SULibrary

Partial Public Module modCONTABIL
''' <summary>
''' The parameters are untyped, so they are concatenated into SQL as given. Any Exit Function before
''' the end returns the Short default of 0, the same value as "nothing printed".
''' </summary>
Public Function ContasZeradasIC(PTabela, PcdTipoIntegracao, PtpCalculo, PdtCompetencia, PDtDe, PDtAte, PsqCalculo) As Short
  ' One 132-character buffer is shared by every section. supMontaLinha writes each field into it
  ' before supImprimeLinha prints it.
  Dim LinhaImpressao As String = Space(132)
  Dim Aux_Int As Integer
  Dim Aux_String As New VB6FixedString(2)
  Dim wCdTipoClassificacao As String = ""
  
  ' The default sequence for this integration type is read once. It is then accepted as a third
  ' valid sequence, next to an exact match or 0, in several queries below.
  Dim winrSequenciaIndicadorContabil As Short = LeituraSequenciaPadrao(PcdTipoIntegracao)
  
  ' -1 means no report has been started yet. The first line of a section sets it to 0, and later
  ' code finalizes only when it is 0.
  Dim Primeira_Vez As Short = -1
  Dim ImprimirConfiguracao As Short
  Dim rs As DAORecordset
  Dim rs2 As DAORecordset
  
  VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
   
  ' Each row is a required field (nrVariavelCampo = nrCampoObrigatorio) of a classification type
  ' of this integration. Each row carries the field's type, its qualified column name and its
  ' screen label.
  glbSQL = "Select VariavelCampo.*,TipoClassificacaoContabil.* from TipoClassificacaoContabilCampo,VariavelCampo,TipoClassificacaoContabil"
  glbSQL = glbSQL & " where TipoClassificacaoContabil.cdTipoIntegracao = " & Val(PcdTipoIntegracao)
  glbSQL = glbSQL & " and TipoClassificacaoContabilCampo.cdTipoIntegracao = " & Val(PcdTipoIntegracao)
  glbSQL = glbSQL & " and inDados = -1"
  glbSQL = glbSQL & " and VariavelCampo.cdVariavelTipo = " & Val(PcdTipoIntegracao)
  glbSQL = glbSQL & " and nrVariavelCampo = nrCampoObrigatorio"
  'GLPD-182
  If PcdTipoIntegracao = 2 Then
    ' For integration type 2, field number 20 is left out of the required-field check.
    glbSQL = glbSQL & " and nrVariavelCampo <> 20"
  End If
  'fim GLPD-182
  glbSQL = glbSQL & " and TipoClassificacaoContabil.cdTipoClassificacao = TipoClassificacaoContabilCampo.cdTipoClassificacao"
  ' The rows must be ordered by classification code. The header logic below prints a header each
  ' time wCdTipoClassificacao changes, so unordered rows would repeat a header.
  glbSQL = glbSQL & " order by TipoClassificacaoContabil.CdTipoClassificacao"
  If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma, rs) Then
    Exit Function
  End If
  While Not rs.EOF
    glbSQL = "Select * from Variavel" & Val(PcdTipoIntegracao)
    If rs("tpCampo").Value = "N" Then
      ' Mid/InStr removes everything up to the first dot, so "Variavel2.cdConta" becomes
      ' "cdConta". Numeric fields count as empty when 0, and others count as empty when blank; the
      ' next line adds IS NULL for both.
      glbSQL = glbSQL & " where (" & Mid(rs("dsIdentificacaoCampo").Value, InStr(rs("dsIdentificacaoCampo").Value, ".") + 1) & " = 0"
    Else
      glbSQL = glbSQL & " where (" & Mid(rs("dsIdentificacaoCampo").Value, InStr(rs("dsIdentificacaoCampo").Value, ".") + 1) & " = ' '"
    End If
    glbSQL = glbSQL & " or " & Mid(rs("dsIdentificacaoCampo").Value, InStr(rs("dsIdentificacaoCampo").Value, ".") + 1) & " is null)"
    
    glbSQL = glbSQL & " and CdTipoClassificacao = '" & rs("CdTipoClassificacao").Value & "'"
    ' EXISTS keeps only Variavel rows whose verba appears in PTabela for this tpcalculo. A
    ' sequence of 0 or the default sequence matches any row, and a cdLocalContabil of 0 matches
    ' any local.
    glbSQL = glbSQL & " and exists(Select cdMatricula from " & PTabela
    glbSQL = glbSQL & " where " & PTabela & ".tpcalculo = " & PtpCalculo
    glbSQL = glbSQL & " and " & PTabela & ".cdVerba = " & "Variavel" & Val(PcdTipoIntegracao) & ".cdverba"
    glbSQL = glbSQL & " and (" & PTabela & ".nrSequenciaIndicadorContabil = Variavel" & Val(PcdTipoIntegracao) & ".nrSequenciaIndicadorContabil"
    glbSQL = glbSQL & " or " & PTabela & ".nrSequenciaIndicadorContabil = 0"
    glbSQL = glbSQL & " or " & PTabela & ".nrSequenciaIndicadorContabil = " & winrSequenciaIndicadorContabil & ")"
    glbSQL = glbSQL & " and (cdLocal = cdLocalContabil or cdLocalContabil = 0))"
    
    If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma, rs2) Then
      Exit Function
    End If
    While Not rs2.EOF
      ' UCase makes the label test case-insensitive, so these two fields never produce a line even
      ' when they are empty.
      If UCase(rs("dsLabelTela").Value) <> "UNIDADE GESTORA" And UCase(rs("dsLabelTela").Value) <> "LÍQUIDO" Then
        If wCdTipoClassificacao <> rs("CdTipoClassificacao").Value Then
          If Primeira_Vez = -1 Then
            Primeira_Vez = 0
            ' The report is opened lazily on the first printed row, so an empty check produces no
            ' report. Any return other than -1 aborts the function.
            If Not supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") & "@>" & "<@Verbas com Contas Zeradas @>" & "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & "<@Verba   Local Contábil  Conta                          Sequência Indicador@>", Nothing) = -1 Then
              Exit Function
            End If
          End If
          LinhaImpressao = rs("CdTipoClassificacao").Value & " - " & rs("dsTipoClassificacao").Value
          supImprimeLinha(LinhaImpressao, "")
          supImprimeLinha(LinhaImpressao, "")
          wCdTipoClassificacao = rs("CdTipoClassificacao").Value
        End If
      
        ' The last argument is the start column, and it matches the header text: "Verba" at 1,
        ' "Local Contábil" at 9, "Conta" at 25.
        supMontaLinha(LinhaImpressao, rs2("cdVerba").Value, 4, "E", 1)
        supMontaLinha(LinhaImpressao, rs2("cdLocalContabil").Value, 4, "E", 9)
        supMontaLinha(LinhaImpressao, rs("dsLabelTela").Value, 30, "E", 25)
        supMontaLinha(LinhaImpressao, rs2("nrSequenciaIndicadorContabil").Value, 4, "E", 56)
        supImprimeLinha(LinhaImpressao, "")
  
        ' Any printed line sets the return value to -1.
        ImprimirConfiguracao = -1
      End If
      rs2.MoveNext()
    End While
    rs2.close()
    rs.MoveNext()
  End While
  ' The first report is closed only if something was printed. ImprimirConfiguracao is still 0 here
  ' only when no line was printed.
  If Not ImprimirConfiguracao = 0 Then
    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    Call supFinalizaRelatorio(Nothing)
  End If
  
  rs.close()
  
  ' Reset so that each later section opens its own report on its first line.
  Primeira_Vez = -1
  glbSQL = "Select top 1 * from " & PTabela
  glbSQL = glbSQL & " where cdVerbaRetencao > 0"
  ' This call passes no recordset argument, and the result is read from glbSnapShot just below.
  If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma) Then
    Exit Function
  End If
  
  glbParametro = False
  ' glbParametro records whether any PTabela row has a retention verba, and that decides which
  ' branch runs.
  If Not glbSnapShot.EOF Then
    glbParametro = True
  End If
  glbSnapShot.close()
  If glbParametro Then
     
    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
    
    ' Lists PTabela rows whose cdVerbaRetencao has no Variavel row. A match needs the same local
    ' or local 0, and the same sequence, sequence 0 or the default sequence.
    glbSQL = "Select * from " & PTabela
    glbSQL = glbSQL & " where cdVerbaRetencao > 0"
    glbSQL = glbSQL & " and not exists(Select * from Variavel" & PcdTipoIntegracao
    glbSQL = glbSQL & " where Variavel" & PcdTipoIntegracao & ".cdVerba = " & PTabela & ".cdVerbaRetencao"
    glbSQL = glbSQL & " and  (Variavel" & PcdTipoIntegracao & ".cdLocalContabil = " & PTabela & ".cdLocal"
    glbSQL = glbSQL & " or  Variavel" & PcdTipoIntegracao & ".cdLocalContabil = 0)"
    glbSQL = glbSQL & " and  (Variavel" & PcdTipoIntegracao & ".nrSequenciaIndicadorContabil = " & PTabela & ".nrSequenciaIndicadorContabil"
    glbSQL = glbSQL & " or  Variavel" & PcdTipoIntegracao & ".nrSequenciaIndicadorContabil = 0"
    glbSQL = glbSQL & " or  Variavel" & PcdTipoIntegracao & ".nrSequenciaIndicadorContabil = " & winrSequenciaIndicadorContabil & ")"
    glbSQL = glbSQL & ")"
    
    If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma, rs) Then
      Exit Function
    End If
    
    ' The report is opened only when the snapshot has rows, and it is finalized under the same
    ' test below.
    If rs.RecordCount > 0 Then
      
      If Not supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") & "@>" & "<@Verba Sem Conta Contábil @>" & "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & "<@Verba   Local Contábil   Sequência Indicador@>", Nothing) = -1 Then
        Exit Function
      End If
    End If
    While Not rs.EOF
      supMontaLinha(LinhaImpressao, rs("cdVerba").Value, 4, "E", 1)
      supMontaLinha(LinhaImpressao, rs("cdlocal").Value, 4, "E", 9)
      ' Start column 26 lines up with "Sequência Indicador" in the header, after "Local Contábil"
      ' ends at column 22.
      supMontaLinha(LinhaImpressao, rs("nrSequenciaIndicadorContabil").Value, 30, "E", 26)
      supImprimeLinha(LinhaImpressao, "")
  
      ImprimirConfiguracao = -1
      rs.MoveNext()
    End While
    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    If rs.RecordCount > 0 Then
      Call supFinalizaRelatorio(Nothing)
    End If
    rs.close()
    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
    
    ' Group by gives each retention code once, drawn from the verbas present in PTabela.
    glbSQL = "Select cdVerbaRetencao from VerbaRetencao "
    glbSQL = glbSQL & " where cdVerba in(Select cdVerba from " & PTabela & ")"
    glbSQL = glbSQL & " group by cdVerbaRetencao"
    If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma, rs) Then
      Exit Function
    End If
  
    While Not rs.EOF
      ' Finds the verbas that incide on this retention code. They must appear in FichaFinanceira
      ' for the period, habilitation and calculation type, and have no Variavel row at all.
      glbSQL = "Select * from VerbaIncidencia"
      glbSQL = glbSQL & " where cdIncidencia = " & rs("cdVerbaRetencao").Value
      glbSQL = glbSQL & " and cdVerba in"
      glbSQL = glbSQL & " (select FichaFinanceira.cdVerba from FichaFinanceira,Funcionario"
      glbSQL = glbSQL & " where FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
      glbSQL = glbSQL & " and FichaFinanceira.sqContrato = Funcionario.sqContrato"
      ' A true PdtCompetencia filters on dtCompetencia, and false filters on dtPagamento. Dates
      ' are written as #mm/dd/yyyy# Jet-style literals.
      If PdtCompetencia Then
        glbSQL = glbSQL & " and (dtCompetencia between #" & VB6Methods.Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and #" & VB6Methods.Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#)"
      Else
        glbSQL = glbSQL & " and (dtPagamento between #" & VB6Methods.Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and #" & VB6Methods.Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#)"
      End If
      glbSQL = glbSQL & " and sqHabilitacao =" & PsqCalculo
      glbSQL = glbSQL & " and tpCalculo =" & PtpCalculo & ")"
      glbSQL = glbSQL & " and cdVerba not in(Select cdVerba from Variavel" & PcdTipoIntegracao & ")"
      If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma, rs2) Then
        Exit Function
      End If
      While Not rs2.EOF
        ' The lazy start spans the outer loop, so every retention code writes into one report.
        If Primeira_Vez <> 0 Then
          If Not supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") & "@>" & "<@Verbas Retenção Sem Conta Contábil @>" & "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & "<@Verba   @>", Nothing) = -1 Then
            Exit Function
          End If
          Primeira_Vez = 0
        End If
        supMontaLinha(LinhaImpressao, rs2("cdVerba").Value, 4, "E", 1)
        supImprimeLinha(LinhaImpressao, "")
  
        ImprimirConfiguracao = -1
        rs2.MoveNext()
      End While
      rs2.close()
      rs.MoveNext()
    End While
    rs.close()
    
    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    ' Not -1 is 0, so this is skipped. Not 0 is -1, so the report is closed only after at least
    ' one line was printed.
    If Not Primeira_Vez Then
      Call supFinalizaRelatorio(Nothing)
    End If
    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
    
    ' Lists each employee contract once when a PTabela row has cdVerbaRetencao = 0, its verba has
    ' a VerbaRetencao entry, and the verba is outside the subquery on Variavel.
    glbSQL = "Select distinct cdMatricula,sqContrato  from " & PTabela & ",VerbaRetencao"
    glbSQL = glbSQL & " where VerbaRetencao.cdVerba  = " & PTabela & ".cdVerba"
    glbSQL = glbSQL & " and " & PTabela & ".cdVerba not in(Select cdVerba from Variavel" & PcdTipoIntegracao & ""
    glbSQL = glbSQL & " where Variavel" & PcdTipoIntegracao & ".cdVerba = VerbaRetencao.cdVerbaRetencao"
    glbSQL = glbSQL & " and Variavel" & PcdTipoIntegracao & ".nrSequenciaIndicadorContabil = " & PTabela & ".nrSequenciaIndicadorContabil"
    glbSQL = glbSQL & " and (Variavel" & PcdTipoIntegracao & ".cdLocalContabil = " & PTabela & ".cdLocal or Variavel" & PcdTipoIntegracao & ".cdLocalContabil =0))"
    glbSQL = glbSQL & " and " & PTabela & ".cdVerbaRetencao = 0 order by cdMatricula,sqContrato"
    If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma, rs) Then
      Exit Function
    End If
  
    If rs.RecordCount > 0 Then
      If Not supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") & "@>" & "<@Não Gerou Verba Retenção para Funcionário(Verificar Verbas de Provento) @>" & "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & "<@Matrícula/Contr.    @>", Nothing) = -1 Then
        Exit Function
      End If
    End If
    While Not rs.EOF
      ' Fields are placed at columns 1 and 11 with widths 7 and 2, to sit under
      ' "Matrícula/Contr.".
      supMontaLinha(LinhaImpressao, rs("cdMatricula").Value, 7, "D", 1)
      supMontaLinha(LinhaImpressao, rs("Sqcontrato").Value, 2, "D", 11)
      supImprimeLinha(LinhaImpressao, "")
  
      ImprimirConfiguracao = -1
      rs.MoveNext()
    End While
    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    If rs.RecordCount > 0 Then
      Call supFinalizaRelatorio(Nothing)
    End If
    rs.close()
  Else
 
    Primeira_Vez = -1
    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
    ' glbParametro is overwritten here with a value from TipoIntegracao.
    glbParametro = BuscaDescricao("TipoIntegracao", PcdTipoIntegracao, "cdTipoIntegracao", "cdOrganogramaContabil", "")
 
    ' Pairs each VerbaRetencao row with the Variavel rows of its verba that have a real local (>
    ' 0) used in PTabela. The sequence must match, be 0, or be the default.
    glbSQL = "Select VerbaRetencao.*,cdLocalContabil from Variavel" & PcdTipoIntegracao & ",VerbaRetencao"
    glbSQL = glbSQL & " where VerbaRetencao.cdVerba = Variavel" & PcdTipoIntegracao & ".cdVerba"
    glbSQL = glbSQL & " and (VerbaRetencao.nrSequenciaIndicadorContabil = Variavel" & PcdTipoIntegracao & ".nrSequenciaIndicadorContabil"
    glbSQL = glbSQL & " or VerbaRetencao.nrSequenciaIndicadorContabil = 0"
    glbSQL = glbSQL & " or VerbaRetencao.nrSequenciaIndicadorContabil = " & winrSequenciaIndicadorContabil & ")"
    glbSQL = glbSQL & " and Variavel" & PcdTipoIntegracao & ".cdLocalContabil > 0"
    glbSQL = glbSQL & " and cdLocalContabil in(Select cdLocal from " & PTabela & ")"
    glbSQL = glbSQL & " order by VerbaRetencao.cdVerba"
    If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma, rs) Then
      Exit Function
    End If
  
    ' This flag is set to -1 for the duration of the loop and reset to 0 after the progress window
    ' is removed.
    glbBotaoCancela = -1

    While Not rs.EOF
      Aux_Int += 1
    
      ' Aux_Int counts the rows as they are visited, so the text reads for example "3 de 40" on
      ' the third of 40 rows.
      InstanciaProgressoCria("Aguarde...", 0, 0, "Verificando Contas Contábeis " & Aux_Int & " de " & rs.RecordCount, "", "", "", False)

      ''O USUÁRIO PODE CANCELAR A IMPRESSÃO
      If glbRelatorioCancelado = True Then
        ' Yes marks the run as cancelled and leaves the loop, keeping the lines already printed.
        ' No clears the flag and goes on.
        If supFMsgBox("Confirma Cancelamento?", vbQuestion + vbYesNo, 0) = MsgBoxResult.Yes Then
          glbItemSelect = "CANCELADO"
          glbRelatorioCancelado = True
          Exit While
        Else
          glbRelatorioCancelado = False
        End If
      End If

      ' DoEvents lets pending UI events run between rows, which keeps the progress window and the
      ' cancel request responsive.
      Call VB6Methods.DoEvents6()
    
      glbSQL = "Select * from Variavel" & PcdTipoIntegracao
      ' This is an exact lookup, with no 0 or default fallbacks. It checks whether the retention
      ' verba itself has a Variavel row for this local and sequence.
      glbSQL = glbSQL & " where cdVerba =" & rs("cdVerbaRetencao").Value
      glbSQL = glbSQL & " and cdLocalContabil =" & rs("cdLocalContabil").Value
      glbSQL = glbSQL & " and nrSequenciaIndicadorContabil =" & rs("nrSequenciaIndicadorContabil").Value
      If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma, rs2) Then
        Exit Function
      End If
      
      Call VB6Methods.DoEvents6()

      ' No matching row means the retention verba has no account for this combination, so the pair
      ' is printed.
      If rs2.EOF Then
        If Primeira_Vez <> 0 Then
          If Not supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") & "@>" & "<@Verba Retenção Sem Conta Contábil @>" & "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & "<@Verba Verba Retenção   Local Contábil   Sequência Indicador@>", Nothing) = -1 Then
            Exit Function
          End If
          Primeira_Vez = 0
        End If
        supMontaLinha(LinhaImpressao, rs("cdVerba").Value, 4, "E", 1)
        supMontaLinha(LinhaImpressao, rs("cdVerbaRetencao").Value, 4, "E", 10)
        supMontaLinha(LinhaImpressao, rs("cdLocalContabil").Value, 4, "E", 30)
        supMontaLinha(LinhaImpressao, rs("nrSequenciaIndicadorContabil").Value, 30, "E", 50)
        supImprimeLinha(LinhaImpressao, "")
        
        ImprimirConfiguracao = -1
      End If
      rs2.close()
      rs.MoveNext()
    End While
  
    ' The progress window is removed on normal end and after a cancel alike.
    InstanciaProgressoDestroi()
  
    Call VB6Methods.DoEvents6()
  
    glbBotaoCancela = 0
    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    If Not Primeira_Vez Then
      Call supFinalizaRelatorio(Nothing)
    End If
    rs.close()
      
  End If
  ' Returns -1 if any section printed at least one line, and 0 otherwise.
  ContasZeradasIC = ImprimirConfiguracao
    
End Function
End Module

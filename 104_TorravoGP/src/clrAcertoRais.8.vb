' Drives a RAIS adjustment form. On load it fills the choice lists and reads the company
' inscription and the CNPJs already present in Rais. On first paint it picks the base year from
' the latest InstalacaoRais row, and it closes the window when RAIS data is missing. Employee
' lookups either query Rais joined to Funcionario and Pessoa directly, or pass a generic lookup
' its title, columns, widths, return fields and SQL through shared glb variables and then read the
' chosen key back with supRetiraRetorno. Ler_Rais_Com_Chave_Completa loads snpRAIS by full key and
' swaps in the RaisAcerto row for the base year when one exists, while failures reset the key
' globals and set GlbDarExitSub to "S".
Imports SULibrary
Imports VBLibrary

Partial Public Class clrAcertoRais
  Inherits SULibrary.SUControlador
#Region "Variaveis Locais"

  '-------- Carrega Botao ----------------
  '---------------------------------------
  Public Sub cmdValores_Click()
    Try
      ' Switches to the values tab only when that tab is visible; a hidden tab is left as it is.
      If picPrincipal.TabVisible(1) = True Then
        TrocaTab(picPrincipal, 1)
      End If
    Catch
      supTrataErro(Err, "")
    End Try
  End Sub

  '--------------------- Rotina Para Consultar Rais Pelo Nome -----------------------
  '----------------------------------------------------------------------------------

  Private Sub Consultar_Pelo_Nome_Funcionario()
    Dim LocSQL As String '-- Variavel Local para Consulta SQL

    LocSQL = ""
    ' Uses the same join as Consultar_Rais_Por_Nome, so a single match found here and the list
    ' shown there cover the same rows.
    LocSQL = "SELECT P.nmPessoa, R.nrMatricula, R.sqContrato, R.DtAdmissao, R.nrCGC, R.nrPrefixo"
    LocSQL = LocSQL & "  FROM Rais R "
    LocSQL = LocSQL & "  INNER JOIN Funcionario F on F.cdMatricula = R.NrMatricula and F.SqContrato = R.SqContrato  "
    LocSQL = LocSQL & "  INNER JOIN Pessoa P on P.cdPessoa = F.cdPessoa "
    LocSQL = LocSQL & "WHERE nmPessoa LIKE '"
    ' Platform 1 uses '*' as the LIKE wildcard and other platforms use '%'. A quote in the typed
    ' text is doubled so it stays inside the literal; for example "Ana" becomes LIKE 'Ana%' on
    ' ODBC and matches every name starting with Ana.
    If glbPlataforma = 1 Then LocSQL = LocSQL & Replace(glbnmFuncionario, "'", "''") & "*'" Else LocSQL = LocSQL & Replace(glbnmFuncionario, "'", "''") & "%'"
    LocSQL = LocSQL & " ORDER BY nmPessoa"

    ' If the query cannot be opened, GlbDarExitSub is set to "S" and no key global is changed.
    If Not supCreateRecordset(LocSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SomenteLeitura, glbPlataforma, GlbSnpPessoa) Then
      GlbDarExitSub = "S"
      Exit Sub
    End If

    ' No matching row gives a warning, sets GlbDarExitSub to "S" and closes the recordset before
    ' returning.
    If GlbSnpPessoa.EOF Then
      supSMsgBox("Empregado não consta na RAIS!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
      GlbDarExitSub = "S"
      GlbSnpPessoa.Close()
      Exit Sub
    Else

      ' MoveLast followed by MoveFirst makes the DAO RecordCount include every row, not only those
      ' fetched so far, which the single-match test below depends on.
      GlbSnpPessoa.MoveLast(0)
      GlbSnpPessoa.MoveFirst()
      ' With exactly one match the keys and the stored name are taken directly and no list is
      ' shown.
      If GlbSnpPessoa.RecordCount = 1 Then
        locNrCGC = GlbSnpPessoa("NrCGC").Value
        locNrPrefixo = GlbSnpPessoa("NrPrefixo").Value
        glbCdMatricula = GlbSnpPessoa("NrMatricula").Value
        glbSqContrato = GlbSnpPessoa("sqContrato").Value
        glbnmFuncionario = GlbSnpPessoa("NmPessoa").Value
        GlbSnpPessoa.Close()
        Exit Sub
      Else
        ' With several matches the recordset is closed first, and the lookup then lists the same
        ' rows for the user to pick from.
        GlbSnpPessoa.Close()
        Consultar_Rais_Por_Nome()

        '-- Faz Retorno do Employer Selecionado
        If glbItemSelect <> "" Then
          locNrCGC = supRetiraRetorno()
          locNrPrefixo = supRetiraRetorno()
          glbCdMatricula = supRetiraRetorno()
          glbSqContrato = glbItemSelect
          GlbDarExitSub = ""
        Else
          ' An empty selection clears every key global, including the name, and sets GlbDarExitSub
          ' to "S".
          locNrCGC = 0
          locNrPrefixo = 0
          glbCdMatricula = ""
          glbSqContrato = 0
          glbnmFuncionario = ""
          GlbDarExitSub = "S"
        End If
      End If
    End If
  End Sub

  '-------------------- Rotina Para Consultar Rais Por Nome ------------------------
  '----------------------------------------------------------------------------------

  Private Sub Consultar_Rais_Por_Nome()

    ' Only one source is filled for the lookup: the database name on platform 1, or the ODBC
    ' connect string otherwise, with the other left empty.
    If glbPlataforma = 1 Then
      glbConnect = ""
      glbNomeDatabase = glbDataBaseEmpresa.Name
    Else
      glbNomeDatabase = ""
      glbConnect = glbDatabaseEmpresaODBC.Connect
    End If

    '-- Variaveis Locais Para Consulta
    glbTituloConsulta = "Rais"
    glbNomeTabela = "Rais"
    glbCampo = "@nmPessoa NrMatricula SqContrato DtAdmissao NrCGC NrPrefixo"
    glbNomeColunas = "[Nome] [Matrícula] [Contrato] [Data Admissão] [CNPJ] [Prefixo] "
    ' Concatenation gives "60 9 7 13 21 7", which is one width for each of the six names in
    ' glbNomeColunas.
    glbTamanhoColunas = 60 & " 9 7 13 21 7"
    ' These fields, in this order, are what Consultar_Pelo_Nome_Funcionario reads back after a
    ' selection.
    glbRetorno = "nrCgc nrPrefixo NrMatricula sqContrato"

    glbSQL = "SELECT P.nmPessoa, R.nrMatricula, R.sqContrato, R.DtAdmissao, R.nrCGC, R.nrPrefixo"
    glbSQL = glbSQL & "  FROM Rais R "
    glbSQL = glbSQL & "  INNER JOIN Funcionario F on F.cdMatricula = R.NrMatricula and F.SqContrato = R.SqContrato  "
    glbSQL = glbSQL & "  INNER JOIN Pessoa P on P.cdPessoa = F.cdPessoa "
    glbSQL = glbSQL & " WHERE nmPessoa LIKE '"
    ' Uses the same wildcard choice and quote doubling as the direct name query.
    If glbPlataforma = 1 Then glbSQL = glbSQL & Replace(glbnmFuncionario, "'", "''") & "*'" Else glbSQL = glbSQL & Replace(glbnmFuncionario, "'", "''") & "%'"
    glbSQL = glbSQL & " ORDER BY P.nmPessoa, R.nrMatricula, R.SqContrato, R.NrCGC, R.NrPrefixo"

    Call supConsultaTabela("", Nothing)
  End Sub

  '-------- Desprotege a chave ----------------
  '--------------------------------------------
  '
  Private Sub DesProtegeChave()

    ' The base-year field becomes editable unless LocControle is "1", "2" or "3"; for example "0"
    ' or "" enables it.
    If LocControle = "" OrElse Not (LocControle = "1" Or LocControle = "2" Or LocControle = "3") Then
      mskAnoBase.Enabled = True
    End If
  End Sub

  '-------------------- Esconde TextBox ao Escolher Um Filtro ----------------
  '---------------------------------------------------------------------------

  Private Sub EscondeObjetoFiltro()
    ' Clears both CPF captions and disables every range input pair, so any filter that should be
    ' used must be enabled again afterwards.
    PmskCpfFinal.Caption = ""
    PmskCpfInicio.Caption = ""
    PtxtnmInicio.Enabled = False
    PtxtnmFinal.Enabled = False
    PmskDtInicio.Enabled = False
    PmskDtFinal.Enabled = False
    PmskPisInicio.Enabled = False
    PmskPisFinal.Enabled = False
    PmskCpfInicio.Enabled = False
    PmskCpfFinal.Enabled = False
    PmskMatriculaInicio.Enabled = False
    PmskMatriculaFinal.Enabled = False
    PmskDemInicio.Enabled = False
    PmskDemFinal.Enabled = False
  End Sub

  Public Sub CmdBotaoConsultaEspecifica_Click()
    Try
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
      ' The button stays disabled while the lookup runs and is enabled again after the selection
      ' has been applied.
      CmdBotaoConsultaEspecifica.Enabled = False

      If glbPlataforma = 1 Then
        glbConnect = ""
        glbNomeDatabase = glbDataBaseEmpresa.Name
      Else
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
      End If

      '-- Variaveis Locais Para Consulta
      glbTituloConsulta = "RAIS"
      glbNomeTabela = "Funcionario"
      glbCampo = "@funcionario.CdMatricula funcionario.sqContrato nmFuncionario dtadmissao dtRescisao"
      glbNomeColunas = "[Matrícula] [Sq.] [Nome] [Admissão] [Rescisao]"
      glbTamanhoColunas = "10 4 35 14 14"
      glbRetorno = "cdMatricula sqContrato"
      glbMensagemConsulta = "Não foram encontrados dados."

      glbSQL = "SELECT Distinct funcionario.cdMatricula, funcionario.sqContrato, Pessoa.nmFuncionario, Funcionario.dtAdmissao, Funcionario.dtRescisao "
      ' LocNometabelaRAIS names a third table joined on cdMatricula and sqContrato. The EXISTS
      ' clause keeps only contracts that also have a RAIS row with a matching nrMatricula.
      glbSQL = glbSQL & " FROM Funcionario, Pessoa, " & LocNometabelaRAIS
      glbSQL = glbSQL & " WHERE Pessoa.cdPessoa = Funcionario.cdPessoa"
      glbSQL = glbSQL & " AND   funcionario.cdMatricula = " & LocNometabelaRAIS & ".cdMatricula"
      glbSQL = glbSQL & " AND   funcionario.sqContrato = " & LocNometabelaRAIS & ".sqContrato"
      glbSQL = glbSQL & " and   EXISTS(select RAIS.sqcontrato from RAIS where RAIS.sqContrato = " & LocNometabelaRAIS & ".sqContrato"
      glbSQL = glbSQL & " and   RAIS.nrMatricula = " & LocNometabelaRAIS & ".cdMatricula)"
      glbSQL = glbSQL & " order BY funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmFuncionario, Funcionario.dtAdmissao, Funcionario.dtRescisao "

      glbParametro = "0"
      glbParametro1 = "0"

      supConsultaTabela("", Nothing)

      '---> inclusao para consultar especifico e nao permitir a centralizacao
      If glbItemSelect <> "" Then
        glbCdMatricula = supRetiraRetorno()
        glbSqContrato = glbItemSelect
        supVoltaCampo(mskSqContrato)
        ' The mask puts a dash before the last digit, so 1234567 is shown as 123456-7.
        txtCdMatricula.Text = VB6Methods.Format6(glbCdMatricula, "######-#", 0, 0)
        mskSqContrato.Text = glbSqContrato

      End If


      CmdBotaoConsultaEspecifica.Enabled = True
      ' Focus returns to the matricula field whether or not anything was selected.
      supVoltaCampo(txtCdMatricula)
    Catch
      supTrataErro(Err, Nothing)
    Finally
      ' Finally restores the normal pointer even when the lookup raised an error.
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Try

  End Sub

  '--------- Ajusta o Form: Carrega Propriedades e Primeiro Registro ----------
  '----------------------------------------------------------------------------
  '
  Public Sub Form_Load()
    Try

      ' The employee selector is bound to the name, matricula and contract fields, and Form_Unload
      ' finalizes it.
      SelecaoFuncionario = New GP.clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "Acerto Rais", False)
      SelecaoFuncionario.UtilizarConsultasExternas = True

      locPrimeiraVez = True
      ajustaPropriedadesPadrao(Form)
      locPrimeiraVez = True

      cboTpPagamento.AddItem("Mensal", -1) '-- 1
      cboTpPagamento.AddItem("Quinzenal", -1) '-- 2
      cboTpPagamento.AddItem("Semanal", -1) '-- 3
      cboTpPagamento.AddItem("Diário", -1) '-- 4
      cboTpPagamento.AddItem("Horário", -1) '-- 5
      cboTpPagamento.AddItem("Tarefa", -1) '-- 6
      cboTpPagamento.AddItem("Outros", -1) '-- 7
      ' Setting ListIndex to -1 leaves each combo without a selection after it is filled.
      cboTpPagamento.ListIndex = -1

      cboSexo.AddItem("Feminino", -1) '-- 1
      cboSexo.AddItem("Masculino", -1) '-- 2
      cboSexo.ListIndex = -1

      ' ReDim to 3 gives indices 0 through 3, and only indices 1 to 3 receive tab captions.
      ReDim locTabItens(3)
      locTabItens(1) = "I&dentificação"
      locTabItens(2) = "&Valores"
      locTabItens(3) = "Valores Adicio&nais"

      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

      ' Plus não tem esta página
      panPagina1.Enabled = False
      panPagina2.Enabled = True
      panPagina3.Enabled = True

      ' Starts on the first tab with LocControle "0", a value Form_Unload lets through to
      ' finalization and DesProtegeChave treats as editable.
      TrocaTab(picPrincipal, 0)
      LocControle = "0"

      '-- CNPJ Comum ------
      If Not supCreateRecordset("SELECT Empresa.*, CdMunicipio, cdPais, cdUF " & "FROM Empresa, Filial WHERE Empresa.CdFilial = Filial.CdFilial", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SomenteLeitura, glbPlataforma, SnpEmpresa) Then Exit Sub
      locCdInscricao = SnpEmpresa("nrInscricao").Value
      SnpEmpresa.Close()

      '-- Nas Rais já existentes captura o cnpj das filiais
      If Not supCreateRecordset("SELECT NrCGC FROM Rais GROUP BY NrCGC", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SomenteLeitura, glbPlataforma, GlbSnpPessoa) Then
        supSMsgBox("M0000 - Falta gerar a Rais!", vbExclamation)
        ' Sending Ctrl+F4 closes this window when the Rais query fails or returns no rows.
        SendKeys("^{F4}", False)
        Exit Sub
      End If
      If GlbSnpPessoa.EOF Then
        supSMsgBox("M0000 - Falta gerar a Rais!", vbExclamation)
        SendKeys("^{F4}", False)
        GlbSnpPessoa.Close()
        Exit Sub
      End If

      '-- Zera as trb usadas nos relatorios
      tgrnrCampo.Clear()
      trgHoras.Clear()

      '-- Monta as combo box com os CGC+Prefixo
      cboCGCImp.Clear()
      Do While Not GlbSnpPessoa.EOF
        cboCGCImp.AddItem(GlbSnpPessoa("NrCGC").Value, -1)
        GlbSnpPessoa.MoveNext()
      Loop
      cboCGCImp.ListIndex = -1

      '-- Items para a combo do Raça ou Cor
      cboRacaCor.AddItem("Amarela", -1)
      cboRacaCor.AddItem("Branca", -1)
      cboRacaCor.AddItem("Indígena", -1)
      cboRacaCor.AddItem("Parda", -1)
      cboRacaCor.AddItem("Preta", -1)
      cboRacaCor.AddItem("Não Informado", -1)
      cboRacaCor.ListIndex = -1

      '-- Items para a combo com os possiveis valores do campo tpDeficiente
      cboDeficiente.AddItem("0-Sem Deficiência", -1)
      cboDeficiente.AddItem("1-Física", -1)
      cboDeficiente.AddItem("2-Auditiva", -1)
      cboDeficiente.AddItem("3-Visual", -1)
      cboDeficiente.AddItem("4-Mental", -1)
      cboDeficiente.AddItem("5-Múltipla", -1)
      cboDeficiente.AddItem("6-Reabilitado", -1)
      cboDeficiente.AddItem("7-Mobilidade Reduzida", -1)
      cboDeficiente.ListIndex = -1

      GlbSnpPessoa.Close()

      '----- ajustes provisorios na base de treinamento---

      mskCdGrupoCboCargo.MaxLength = 4
      mskCdGrupoCboCargo.Mask = "####"
      mskCdGrupoCboCargo.Mask = "####"

      '-- ajuste para retirar o campo sindicato da tabela
      If AuditaBaseDados("GP", "RaisAcerto", "CdSindicato", " ", 0) <> 0 Then
        If Not supCreateRecordset("Alter Table RaisAcerto Drop Column CdSindicato", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh()
      End If

      '-- Combo com as opcoes de classificacao do arquivo no formulario
      cboClassImp.AddItem("Alfabética", -1)
      cboClassImp.AddItem("Data de Nascimento", -1)
      cboClassImp.AddItem("PIS/PASEP", -1)
      cboClassImp.AddItem("CPF", -1)
      cboClassImp.AddItem("Matrícula", -1)
      cboClassImp.ListIndex = -1

      '-- Combo com as opcoes de filtro
      cboFiltro.AddItem("Nome do Empregado", -1)
      cboFiltro.AddItem("Data de Nascimento", -1)
      cboFiltro.AddItem("PIS/PASEP", -1)
      cboFiltro.AddItem("CPF", -1)
      cboFiltro.AddItem("Matrícula", -1)
      cboFiltro.AddItem("Data de Admissão", -1)
      cboFiltro.AddItem("Data de Demissão", -1)
      cboFiltro.ListIndex = -1

      '-- variaveis para uso nos formularios do Registro Inicial
      locDlgSis = 0
      locDlgRais = 0

    Catch
      supTrataErro(Err, "")
    End Try

  End Sub

  '----- Evento Form_Paint ------
  '------------------------------
  '
  Public Sub Form_Paint()
    Try
      ' The flag is cleared before the work starts, so this block runs on the first paint only.
      If locPrimeiraVez = True Then
        locPrimeiraVez = False
        ' TOP 1 with a descending dtAnoBase takes the latest installation row. Because no
        ' recordset argument is passed, the result is read back through glbSnapShot.
        glbSQL = "SELECT TOP 1 * FROM InstalacaoRais order by dtAnoBase Desc"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SomenteLeitura, glbPlataforma) Then
          supSMsgBox("M0000 - Falta dados na instalação da Rais!", vbExclamation)
          SendKeys("^{F4}", False)
          Exit Sub
        End If
        If glbSnapShot.EOF Then
          glbSnapShot.Close()
          supSMsgBox("M0000 - Falta dados na instalação da Rais!", vbExclamation)
          SendKeys("^{F4}", False)
          Exit Sub
        Else
          glbSnapShot.MoveLast(0)
          glbSnapShot.MoveFirst()

          ' An inGeracaoOK value of "N" stops the form with the "generate RAIS first" message and
          ' closes the window.
          If glbSnapShot("inGeracaoOK").Value = "N" Then
            glbSnapShot.Close()
            supSMsgBox("M0000 - Falta gerar a Rais!", vbExclamation)
            SendKeys("^{F4}", False)
            Exit Sub
          End If

          ' The stored base year is used when it does not exceed the year of glbDtRef. A stored
          ' year greater than the reference year is replaced by the reference year.
          If Not glbSnapShot("DtAnoBase").Value > Year(CDate(glbDtRef)) Then
            locAnoBase = glbSnapShot("DtAnoBase").Value
          Else
            locAnoBase = VB6Methods.Format6(glbDtRef, "yyyy", 0, 0)
          End If
          ' locAnoBaseAnt starts equal to the chosen base year.
          locAnoBaseAnt = locAnoBase

          locinTotalizaFilial = glbSnapShot("inTotalizaFilial").Value

          glbSnapShot.Close()
          ' The form is cleared only after the installation data has been read.
          supLimpaForm(Form)
        End If
      End If
    Catch
      supTrataErro(Err, Nothing)
    End Try

  End Sub

  '-------- Evento Form_Unload ----------------
  '--------------------------------------------

  Public Sub Form_Unload(ByRef Cancel As Short)
    ' Finalization proceeds only when LocControle is "", "0", "1", "2" or "3". Any other value,
    ' such as "4", is reset to "" and the routine returns early, with Cancel left unchanged.
    If LocControle <> "" And LocControle <> "0" Then
      If LocControle <> "1" And LocControle <> "2" And LocControle <> "3" Then
        LocControle = ""
        Exit Sub
      End If
    End If

    '-- metodo de finalização
    On Error GoTo LibFim
    SelecaoFuncionario.Finalize()
    Exit Sub
LibFim:
    Resume Next
  End Sub

  '-------------------- Rotina Para Buscar o Tipo de Admissão -----------------------
  '------------------------------------------------------------------ ----------------

  Private Sub LeituraAdmissao()
    msktpAdmissao.Description = ""
    ' CodigoNumerico lets only digit text reach the SQL. Empty or non-numeric input leaves the
    ' description blank and returns.
    If Not CodigoNumerico(msktpAdmissao.Text) Then Exit Sub
    Dim LocSnp As DAORecordset
    ' Not applied to a True result gives False, which equals 0, so this branch runs when the
    ' recordset opened. The lookup goes through glbDatabase rather than the company connection.
    If (Not supCreateRecordset("SELECT top 1 DsAdmissao FROM TipoAdmissao where CdAdmissaoRais = " & Trim(msktpAdmissao.Text), 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.SomenteLeitura, glbPlataforma, LocSnp)) = 0 Then
      If Not LocSnp.EOF Then
        msktpAdmissao.Description = LocSnp("DsAdmissao").Value
      End If
      LocSnp.Close()
    End If
  End Sub

  '-------------------- Rotina Para Buscar o Grau de Instrução --------------------
  '------------------------------------------------------------------ ----------------

  Private Sub LeituraInstrucao()
    ' Reads CdInstrucao from the current row of snpRAIS, so snpRAIS must already be open on a row,
    ' as Ler_Rais_Com_Chave_Completa leaves it. The description is then taken with
    ' supRetiraRetorno.
    glbItemSelect = ProcuraEventoOcorrencia(glbcdEventoInstrucao, snpRAIS("CdInstrucao").Value)
    mskcdInstrucao.Description = supRetiraRetorno()

  End Sub

  '-------------------- Rotina Para Buscar Nacionalidade --------------------
  '------------------------------------------------------------------ ----------------

  Private Sub LeituraNacionalidade()
    mskcdNacionalidade.Description = ""
    ' Same guard as LeituraAdmissao: blank or non-digit text clears the description and no query
    ' runs.
    If Not CodigoNumerico(mskcdNacionalidade.Text) Then Exit Sub
    Dim LocSnp As DAORecordset
    If (Not supCreateRecordset("SELECT * FROM Nacionalidade where cdNacionalidade = " & Trim(mskcdNacionalidade.Text), 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.SomenteLeitura, glbPlataforma, LocSnp)) = 0 Then
      If Not LocSnp.EOF Then
        mskcdNacionalidade.Description = LocSnp("dsNacionalidade").Value
      End If
      LocSnp.Close()
    End If
  End Sub

  '-------------------- Rotina Para Buscar Vínculo Empregatício --------------------
  '------------------------------------------------------------------ ----------------

  Private Sub LeituraVinculoRais()
    mskcdVinculoRais.Description = ""
    ' Same guard and Not-equals-0 test as the other Leitura routines, here against VinculoRais.
    If Not CodigoNumerico(mskcdVinculoRais.Text) Then Exit Sub
    Dim LocSnp As DAORecordset
    If (Not supCreateRecordset("SELECT DsVinculoRais FROM VinculoRais where cdVinculoRais = " & Trim(mskcdVinculoRais.Text), 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.SomenteLeitura, glbPlataforma, LocSnp)) = 0 Then
      If Not LocSnp.EOF Then
        mskcdVinculoRais.Description = LocSnp("DsVinculoRais").Value
      End If
      LocSnp.Close()
    End If
  End Sub

  '--------------------- Rotina Para Buscar o Rais Pela Chave Completa --------------------
  '----------------------------------------------------------------------------------------

  Private Sub Ler_Rais_Com_Chave_Completa()

    ' locInAcerto is reset so that False means snpRAIS holds the original Rais row.
    locInAcerto = False

    ' First confirms that the matricula and contract exist in the table named by
    ' LocNometabelaRAIS, and the result is read through glbSnapShot.
    If Not supCreateRecordset("Select * from " & LocNometabelaRAIS & " WHERE   cdMatricula = " & glbCdMatricula & " and   sqContrato = " & glbSqContrato, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SomenteLeitura, glbPlataforma) Then
      ' Every failure path clears the CNPJ, prefix, matricula, contract and person globals and
      ' sets GlbDarExitSub to "S".
      locNrCGC = 0
      locNrPrefixo = 0
      glbCdMatricula = ""
      glbSqContrato = 0
      glbCdPessoa = 0
      GlbDarExitSub = "S"
      Exit Sub
    Else
      If glbSnapShot.EOF Then
        glbSnapShot.Close()
        locNrCGC = 0
        locNrPrefixo = 0
        glbCdMatricula = ""
        glbSqContrato = 0
        glbCdPessoa = 0
        GlbDarExitSub = "S"
      Else
        glbSnapShot.Close()

        ' The full key uses locNrCGC and locNrPrefixo, which must already be set, for example by
        ' Consultar_Pelo_Nome_Funcionario.
        If Not supCreateRecordset("SELECT * FROM Rais" & " WHERE NrCGC = " & locNrCGC & " AND   NrPrefixo = " & locNrPrefixo & " AND   NrMatricula = " & glbCdMatricula & " AND   SqContrato = " & glbSqContrato, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SomenteLeitura, glbPlataforma, snpRAIS) Then
        Else
          If snpRAIS.EOF Then
            snpRAIS.Close()
            locNrCGC = 0
            locNrPrefixo = 0
            glbCdMatricula = ""
            glbSqContrato = 0
            glbCdPessoa = 0
            GlbDarExitSub = "S"
            Exit Sub
          End If

          ' Looks for an adjustment row in RaisAcerto with the same matricula and contract for the
          ' base year held in locAnoBase.
          supCreateRecordset("SELECT * FROM RaisAcerto" & " WHERE  NrMatricula = " & glbCdMatricula & " AND   SqContrato = " & glbSqContrato & " and   dtAnoBase = " & locAnoBase, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SomenteLeitura, glbPlataforma)
          ' When an adjustment row exists, snpRAIS is replaced by a clone of it and locInAcerto
          ' becomes True, so later reads show the adjusted values instead of the Rais row.
          If Not glbSnapShot.EOF Then
            locInAcerto = True
            snpRAIS.Close()
            snpRAIS = glbSnapShot.Clone
            glbSnapShot.Close()
          End If
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' NumberStyles.None on the trimmed text accepts digits only. " 42 " gives True, while "-1",
  ''' "4.2", "" and values beyond the Long range give False.
  ''' </summary>
  Private Function CodigoNumerico(ByVal Texto As String) As Boolean
    Dim Valor As Long
    Return Long.TryParse(Trim(Texto), Globalization.NumberStyles.None, Globalization.CultureInfo.InvariantCulture, Valor)
  End Function

  ''' <summary>
  ''' Returns the month name with a leading space for 1 through 12, so 3 gives " Março". Any other
  ''' value returns Nothing because TRB_Meses is never assigned.
  ''' </summary>
  Private Function MesExtenso(ByVal CMes As Short)
    Dim TRB_Meses As Object
    Select Case CMes
      Case 1
        TRB_Meses = " Janeiro"
      Case 2
        TRB_Meses = " Fevereiro"
      Case 3
        TRB_Meses = " Março"
      Case 4
        TRB_Meses = " Abril"
      Case 5
        TRB_Meses = " Maio"
      Case 6
        TRB_Meses = " Junho"
      Case 7
        TRB_Meses = " Julho"
      Case 8
        TRB_Meses = " Agosto"
      Case 9
        TRB_Meses = " Setembro"
      Case 10
        TRB_Meses = " Outubro"
      Case 11
        TRB_Meses = " Novembro"
      Case 12
        TRB_Meses = " Dezembro"
    End Select
    Return TRB_Meses
  End Function


#End Region
End Class

' Records registration changes per employee contract in GPEDUFUNCIONARIOEXPORTACAO, stamped with
' today's date and IN_EXPORTACAO 0. PossuiControleAlteracoes tells whether GPEDUPARAMETROS marks
' both initial loads as done. The EhFuncionarioValido functions check whether a person or contract
' has a cargo listed in GPEDUCARGOS. InserirControloleByPessoa expands a person into active
' contracts through GetContratosAtivosByPessoa and passes each one to InserirControlole, which
' picks insert or update through ExisteControleFuncionario. Every query is built by concatenating
' numeric parameters, and a failed query makes the check functions return False.
Imports SULibrary
Imports VBLibrary

Public Class clsEDUAlteracoesCadastrais
  ''' <summary>
  ''' Returns True only when at least one GPEDUPARAMETROS row has both IN_CARGA_INICIAL_GP and
  ''' IN_CARGA_INICIAL_SA equal to -1, the VB/DAO value of True. A failed query returns False.
  ''' </summary>
  Public Function PossuiControleAlteracoes() As Boolean
    Dim dtaRs As DAORecordset

    PossuiControleAlteracoes = False

    'verificando se empresa é usuaria
    If Not supConsultaSQL("" &
                          " SELECT count(*) NumReg " &
                          "  FROM GPEDUPARAMETROS " &
                          " WHERE IN_CARGA_INICIAL_GP = -1 " &
                          "   AND IN_CARGA_INICIAL_SA = -1 ",
                          0, glbDatabaseEmpresaODBC, dtaRs) Then
      Exit Function
    End If

    'usuaria
    If dtaRs("NumReg").Value > 0 Then
      PossuiControleAlteracoes = True
      Exit Function
    End If

  End Function
  ''' <summary>
  ''' Counts contracts of the person that have no DTRESCISAO and whose cargo appears in GPEDUCARGOS.
  ''' The joins match GetContratosAtivosByPessoa, so True here means InserirControloleByPessoa will
  ''' find at least one contract to process.
  ''' </summary>
  Public Function EhFuncionarioValidoParaControleByPessoa(ByVal pPessoa As Short) As Boolean
    Dim dtaRs As DAORecordset

    EhFuncionarioValidoParaControleByPessoa = False

    'verificando se funcionario e valido
    If Not supConsultaSQL(
                          "          SELECT COUNT(*) NumReg" &
                          "   FROM pessoa" &
                          "  INNER JOIN FUNCIONARIO FUNC ON FUNC.CdPessoa = pessoa.CdPessoa" &
                          "                             AND FUNC.DTRESCISAO IS NULL" &
                          "  INNER JOIN GPEDUCARGOS on GPEDUCARGOS.CD_CARGO = FUNC.CdCargo" &
                          "  WHERE pessoa.cdPessoa = " & pPessoa,
                          0, glbDatabaseEmpresaODBC, dtaRs) Then
      Exit Function
    End If


    'funcionario é valido
    If dtaRs("NumReg").Value > 0 Then
      EhFuncionarioValidoParaControleByPessoa = True
      Exit Function
    End If

  End Function
  ''' <summary>
  ''' Unlike the by-person check, this query has no DTRESCISAO filter, so a terminated contract
  ''' whose cargo is in GPEDUCARGOS still counts as valid.
  ''' </summary>
  Public Function EhFuncionarioValidoParaControle(ByVal pCdMatricula As Integer, ByVal pSqContrato As Short) As Boolean
    Dim dtaRs As DAORecordset

    EhFuncionarioValidoParaControle = False


    If Not supCreateRecordset("         SELECT count(*) NumReg " &
                              "  FROM FUNCIONARIO FUNC " &
                              " INNER JOIN GPEDUCARGOS on GPEDUCARGOS.CD_CARGO = FUNC.CdCargo" &
                              " WHERE FUNC.cdMatricula = " & pCdMatricula &
                              "   AND FUNC.SqContrato = " & pSqContrato,
                              0,
                              glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC,
                              TipoRecordset.trForwardOnly, glbPlataforma, dtaRs) Then
      Exit Function
    End If


    If dtaRs("NumReg").Value > 0 Then
      EhFuncionarioValidoParaControle = True
      Exit Function
    End If

  End Function
  ''' <summary>
  ''' Returns an empty container, not Nothing, when the query fails, so the caller's loop simply
  ''' runs zero times.
  ''' </summary>
  Private Function GetContratosAtivosByPessoa(ByVal pPessoa As Integer) As clsContainer
    Dim strSQL As String
    Dim objContratos As New clsContainer
    Dim dtbRecordset As DAORecordset

    strSQL = "          SELECT FUNC.cdMatricula,FUNC.SqContrato "
    strSQL &= "   FROM pessoa"
    strSQL &= "  INNER JOIN FUNCIONARIO FUNC ON FUNC.CdPessoa = pessoa.CdPessoa"
    strSQL &= "                             AND FUNC.DTRESCISAO IS NULL"
    strSQL &= "  INNER JOIN GPEDUCARGOS on GPEDUCARGOS.CD_CARGO = FUNC.CdCargo"
    strSQL &= "  WHERE pessoa.cdPessoa = " & pPessoa


    'carregando todos os contratos ativos da pessoa
    If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trForwardOnly, glbPlataforma, dtbRecordset) = True Then
      objContratos.LoadFromRecordset(dtbRecordset, False)
    End If

    Return objContratos

  End Function
  Public Sub InserirControloleByPessoa(ByVal pTipoAlteracao As enuAlteracaoCadastralEduSoft, ByVal pPessoa As Integer)
    Dim objContratos As clsContainer
    Dim cdMatricula As Integer
    Dim sqContrato As Short

    'pegando objetos
    objContratos = GetContratosAtivosByPessoa(pPessoa)

    'processando todos os contratos da pessoa
    objContratos.MoveFirst()
    While Not objContratos.EOF

      ' The AsCurrency value is converted to Integer on assignment.
      cdMatricula = objContratos.FieldByName("cdMatricula").AsCurrency
      sqContrato = objContratos.FieldByName("SqContrato").AsInteger

      InserirControlole(pTipoAlteracao, cdMatricula, sqContrato)

      objContratos.MoveNext()
    End While

  End Sub
  ''' <summary>
  ''' Matches on matricula and contrato only, ignoring TP_MOVIMENTO. Example: contract (100, 1) has
  ''' a row with TP_MOVIMENTO 1. A call with type 2 finds that row and goes to UpdateSQL, whose
  ''' WHERE also requires TP_MOVIMENTO 2, so no row is changed or added.
  ''' </summary>
  Private Function ExisteControleFuncionario(ByVal pCdMatricula As Integer, ByVal pSqContrato As Short) As Boolean
    Dim dtaRs As DAORecordset

    ExisteControleFuncionario = False

    If Not supConsultaSQL("" &
                          "         SELECT count(*) NumReg" &
                          "  FROM GPEDUFUNCIONARIOEXPORTACAO" &
                          " WHERE cd_matricula = " & pCdMatricula &
                          "   AND sq_contrato  = " & pSqContrato,
                          0, glbDatabaseEmpresaODBC, dtaRs) Then
      Exit Function
    End If


    If dtaRs("NumReg").Value > 0 Then
      ExisteControleFuncionario = True
      Exit Function
    End If

  End Function
  Private Sub InsertSQL(ByVal pTipoAlteracao As enuAlteracaoCadastralEduSoft, ByVal pCdMatricula As Integer, ByVal pSqContrato As Short)
    Dim verErro As Boolean
    Dim strSQL As String
    Dim strData As String

    strSQL = "         INSERT INTO GPEDUFUNCIONARIOEXPORTACAO"
    ' Builds an Access/Jet date literal in month-first order whatever the locale, with no time
    ' part, e.g. #03/15/2024#.
    strData = "#" & VB6Methods.Format6(Now, "mm/dd/yyyy", 0, 0) & "#"
    ' A new row starts with IN_EXPORTACAO 0, and the enum is written as its integer value.
    verErro = Not supCreateRecordset("" &
                                     strSQL &
                                     "                                 (CD_MATRICULA" &
                                     "                                 ,SQ_CONTRATO" &
                                     "                                 ,TP_MOVIMENTO" &
                                     "                                 ,DT_MOVIMENTO" &
                                     "                                 ,IN_EXPORTACAO)" &
                                     "                              VALUES" &
                                     "                              (" & pCdMatricula &
                                     "                                ," & CType(pSqContrato, Integer) &
                                     "                                ," & CType(pTipoAlteracao, Integer) &
                                     "                                ," & strData &
                                     "                                ,0 " &
                                     "                              )",
                                     0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.trSnapshot, glbPlataforma)

  End Sub
  Private Sub UpdateSQL(ByVal pTipoAlteracao As enuAlteracaoCadastralEduSoft, ByVal pCdMatricula As Integer, ByVal pSqContrato As Short)
    Dim verErro As Boolean
    Dim strSQL As String
    Dim strData As String

    strSQL = "         UPDATE GPEDUFUNCIONARIOEXPORTACAO"
    strData = "#" & VB6Methods.Format6(Now, "mm/dd/yyyy", 0, 0) & "#"
    ' Only DT_MOVIMENTO is refreshed, so an existing IN_EXPORTACAO value is left as it is.
    verErro = Not supCreateRecordset("" &
                                     strSQL &
                                     "   SET DT_MOVIMENTO = " & strData &
                                     " WHERE cd_matricula = " & pCdMatricula &
                                     "   AND sq_contrato = " & pSqContrato &
                                     "   AND TP_MOVIMENTO = " & CType(pTipoAlteracao, Integer),
                                     0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.trSnapshot, glbPlataforma)

  End Sub
  ''' <summary>
  ''' Upserts one control row. If the existence query fails, ExisteControleFuncionario returns False
  ''' and this method takes the insert path.
  ''' </summary>
  Public Sub InserirControlole(ByVal pTipoAlteracao As enuAlteracaoCadastralEduSoft, ByVal pCdMatricula As Integer, ByVal pSqContrato As Short)

    If Not ExisteControleFuncionario(pCdMatricula, pSqContrato) Then
      InsertSQL(pTipoAlteracao, pCdMatricula, pSqContrato)
    Else
      UpdateSQL(pTipoAlteracao, pCdMatricula, pSqContrato)
    End If

  End Sub

End Class

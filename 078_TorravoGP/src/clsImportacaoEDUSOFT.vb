' Imports pending EDUSOFT movements of calculation type 9 for the reference month into
' MOVIMENTOFIXO and prints a report of what was and was not imported. Importar drives the run:
' EhValido loads the single parameter row and checks it, ValidaMovimentos loads the month's
' GPEDUMOVIMENTO rows and flags each one 'S' or 'N' in the in-memory INTEGRA column, and accepted
' rows are grouped per registration, contract and verba in a nested container. GravaMovimentoFixo
' then walks that tree, inserts or updates MOVIMENTOFIXO, marks the source row as integrated and
' writes history, all inside one transaction. The class fields are shared state, so EhValido must
' run before anything that reads containerParametros, and ValidaMovimentos must run before
' GravaMovimentoFixo. Callers read the outcome from possuiErros and menssagemError.
Imports SULibrary
Imports VBLibrary
Imports GP.Comum

''' <summary>
''' Only Importar and LimpaMemoria are public; every other member is a step of Importar, and results
''' reach the caller through the two public fields, not through return values.
''' </summary>
Class clsImportacaoEDUSOFT
    ''' <summary>
    ''' Rows of GPEDUMOVIMENTO plus the computed INTEGRA column, which starts as 'N' and is set to
    ''' 'S' by ValidaMovimentos. Importar and GetDadosMovFixoEdusoft both move its cursor.
    ''' </summary>
    Private containerMovimentos As clsContainer
    Private containerFuncionario As clsContainer
    ''' <summary>
    ''' Tree of rejected movements: one row per CDMATRICULA, whose CONTRATOS object holds SQCONTRATO
    ''' rows, each with a MENSAGENS object of error texts. Reach it through GetContFuncionarioNaoImp
    ''' so the columns are defined before use.
    ''' </summary>
    Private contFuncNaoImportado As clsContainer
    ''' <summary>
    ''' Tree of accepted movements: one row per CDMATRICULA with TOTALGERAL (sum of hours over all
    ''' its contracts), and CONTRATOS rows each holding a VERBAS object of CDVERBA, DTMOVIMENTO and
    ''' VLHORAS.
    ''' </summary>
    Private containerFuncImportado As clsContainer
    ''' <summary>
    ''' Parameter row loaded by EhValido. GravaMovimentoFixo, ImprimeCabecalhoGeral and
    ''' ImprimeFuncImportados read it without reloading, so they depend on EhValido having run
    ''' first.
    ''' </summary>
    Private containerParametros As clsContainer
    ''' <summary>
    ''' Set to True on every failure path of Importar and reset to False by GravaMovimentoFixo after
    ''' each movement it writes.
    ''' </summary>
    Public possuiErros As Boolean
    ''' <summary>
    ''' Portuguese text for the caller to show when possuiErros is True; it holds the first failure
    ''' message met, or a generic one after an exception.
    ''' </summary>
    Public menssagemError As String = ""

    ''' <summary>
    ''' Defines the columns of the accepted tree; the nested CONTRATOS container is created per row
    ''' by AddFuncImportado, not here.
    ''' </summary>
    Private Sub MontaContainerFuncImportado()
        With containerFuncImportado
            .AddField("CDMATRICULA", enuContainerDataType.CDT_INTEGER)
            .AddField("TOTALGERAL", enuContainerDataType.CDT_INTEGER)
            .AddField("CONTRATOS", enuContainerDataType.CDT_OBJECT)
        End With
    End Sub

    ''' <summary>
    ''' Defines the columns of the rejected tree; the nested CONTRATOS and MENSAGENS containers are
    ''' created per row by AddFuncNaoImportado.
    ''' </summary>
    Private Sub MontaContainerFunNaoImportados()
        With contFuncNaoImportado
            .AddField("CDMATRICULA", enuContainerDataType.CDT_INTEGER)
            .AddField("NOMEFUNC", enuContainerDataType.CDT_STRING)
            .AddField("CONTRATOS", enuContainerDataType.CDT_OBJECT)
        End With
    End Sub

    ''' <summary>
    ''' Builds the rejected container on first access. After LimpaMemoria sets the field to Nothing,
    ''' the next access builds a new, empty one.
    ''' </summary>
    Private ReadOnly Property GetContFuncionarioNaoImp As clsContainer
        Get
            If contFuncNaoImportado Is Nothing Then
                contFuncNaoImportado = New clsContainer()
                MontaContainerFunNaoImportados()
            End If
            Return contFuncNaoImportado
        End Get
    End Property

    ''' <summary>
    ''' Builds the accepted container on first access, and again after LimpaMemoria has cleared it.
    ''' </summary>
    Private ReadOnly Property GetContFuncionarioImp As clsContainer
        Get
            If containerFuncImportado Is Nothing Then
                containerFuncImportado = New clsContainer
                MontaContainerFuncImportado()
            End If
            Return containerFuncImportado
        End Get
    End Property

    ''' <summary>
    ''' Replaces containerParametros on each call. The query has no WHERE clause, so the fields read
    ''' later come from the row the container is positioned on after loading.
    ''' </summary>
    Private Sub GetDadosParametros()
        Dim str As String
        str = "         SELECT  DT_CORTE,"
        str = str + "        NR_HORAS_VINCULO_UNICO, "
        str = str + "        NR_HORAS_VINCULO_MULTIPLO, "
        str = str + "        DT_REFERENCIA "
        str = str + "   FROM gpeduparametros "
        containerParametros = New clsContainer
        containerParametros.LoadFromSQL(str, glbDatabaseEmpresaODBC, 0, False)
    End Sub

    ''' <summary>
    ''' Runs the checks in a fixed order and stops at the first one that fails, writing its message
    ''' to pMemErro and returning False. If all pass, the result is the True assigned before the
    ''' date check.
    ''' </summary>
    Private Function EhValido(ByRef pMemErro As String) As Boolean
        Dim xDataCorte As Date
        Dim xNrhorasVinculoUnico As Short
        Dim xNrHorasVinculoMultiplo As Short

        GetDadosParametros()

        ' An empty parameter table is rejected here, before any FieldByName read on a container
        ' with no rows.
        If containerParametros.Count = 0 Then
            pMemErro = "Não possui parametros configurados."
            Return False
        End If

        ' DT_CORTE is tested as a date before AsDate reads it, so a null or non-date value gives a
        ' message instead of a conversion.
        If Not VB6Methods.IsDate6(containerParametros.FieldByName("DT_CORTE").Value) Then
            pMemErro = "Data de corte inválida ou não está configurada."
            Return False
        End If

        xDataCorte = containerParametros.FieldByName("DT_CORTE").AsDate
        xNrhorasVinculoUnico = containerParametros.FieldByName("NR_HORAS_VINCULO_UNICO").AsInteger
        xNrHorasVinculoMultiplo = containerParametros.FieldByName("NR_HORAS_VINCULO_MULTIPLO").AsInteger
        EhValido = True

        ' Both dates are rendered as eight-digit yyyymmdd strings, so string order equals calendar
        ' order and the time of day is ignored. When today renders to the same eight digits as the
        ' cutoff, the comparison is equal and import is refused; it is allowed only from the day
        ' after the cutoff.
        If VB6Methods.Format6(Now, "yyyymmdd", 0, 0) <= VB6Methods.Format6(xDataCorte, "yyyymmdd", 0, 0) Then
            pMemErro = "Data atual deverá ser superior a data de corte."
            Return False
        End If

        ' A zero limit is treated as not configured. Both limits are later used by
        ' ImprimeFuncImportados as the hour caps for one contract and for more than one.
        If xNrhorasVinculoUnico = 0 Then
            pMemErro = "Limite de horas/aula para vínculo empregatício não parametrizado."
            Return False
        End If

        If xNrHorasVinculoMultiplo = 0 Then
            pMemErro = "Limite de horas/aula para mais de um vínculo empregatício não parametrizado."
            Return False
        End If

        ' A True result blocks the import. The 9 matches the TP_CALCULO value used in every query
        ' and write in this class.
        If VerificaCalculoFechado(0, 9) Then
            pMemErro = "Cálculo fechado para importação de dados."
            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns the pending (IN_INTEGROU = 0) type 9 movements whose DT_COMPETENCIA falls in the
    ''' month and year of glbDtRef. When LoadFromSQL reports failure, the function returns Nothing.
    ''' </summary>
    Private Function GetMovimentos() As clsContainer
        Dim xAno As Short
        Dim xMes As Short
        Dim AContainer As clsContainer
        Dim xStr As String

        AContainer = New clsContainer
        ' Format6 returns text that is converted to Short on assignment, so a month rendered as
        ' "03" becomes 3 and is concatenated into the SQL as 3, which matches DATEPART's numeric
        ' result.
        xAno = VB6Methods.Format6(glbDtRef, "yyyy", 0, 0)
        xMes = VB6Methods.Format6(glbDtRef, "mm", 0, 0)

        ' INTEGRA is a literal column added by the query so that each loaded row carries a flag
        ' that exists only in memory; every row starts as 'N'.
        xStr = "         SELECT *, 'N' INTEGRA FROM  GPEDUMOVIMENTO"
        xStr = xStr + " WHERE IN_INTEGROU = 0"
        xStr = xStr + "   AND TP_CALCULO = 9"
        xStr = xStr + "   AND DATEPART ( MONTH , DT_COMPETENCIA)  = " & xMes
        xStr = xStr + "   AND DATEPART ( YEAR , DT_COMPETENCIA)  = " & xAno

        If AContainer.LoadFromSQL(xStr, glbDatabaseEmpresaODBC, 0, False) Then
            GetMovimentos = AContainer
        End If

    End Function

    ''' <summary>
    ''' Returns True when the contract's dtRescisao holds a date, and puts that date in pMemError.
    ''' When the load fails or the column is not a date, it returns False and leaves pMemError
    ''' unchanged.
    ''' </summary>
    Private Function EhFuncionarioDemitido(ByVal pCdMatricula As Integer, ByVal pSqContrato As Integer, ByRef pMemError As String) As Boolean
        Dim xstrSQL As String
        Dim xContainer As clsContainer

        xstrSQL = "         SELECT dtRescisao "
        xContainer = New clsContainer
        EhFuncionarioDemitido = False

        xstrSQL = xstrSQL + "  FROM FUNCIONARIO "
        xstrSQL = xstrSQL + " WHERE cdMatricula = " & pCdMatricula
        xstrSQL = xstrSQL + "   AND SQCONTRATO = " & pSqContrato

        If xContainer.LoadFromSQL(xstrSQL, glbDatabaseEmpresaODBC, 0, False) Then
            If VB6Methods.IsDate6(xContainer.FieldByName("dtRescisao").Value) Then
                pMemError = "Contrato rescindido em " & xContainer.FieldByName("dtRescisao").AsDate
                EhFuncionarioDemitido = True
            End If

            xContainer = Nothing
        End If

    End Function

    ''' <summary>
    ''' Returns False only when the contract's CdCargo has no row in GPEDUCARGOS and the second
    ''' query finds the cargo in CARGO to name it in the message. In any other outcome it keeps the
    ''' default True.
    ''' </summary>
    Private Function PossuiCargoConfigurado(ByVal pCdMatricula As Integer, ByVal pSqContrato As Integer, ByRef pMemError As String) As Boolean
        Dim xStr As String
        Dim xContainer As clsContainer
        Dim xCdCargo As String
        Dim xDsCargo As String

        xStr = "         SELECT COUNT(*) NUMREG"
        xContainer = New clsContainer
        xCdCargo = ""
        xDsCargo = ""
        PossuiCargoConfigurado = True

        xStr = xStr + "  FROM FUNCIONARIO"
        xStr = xStr + " INNER JOIN GPEDUCARGOS ON  GPEDUCARGOS.CD_CARGO = FUNCIONARIO.CdCargo"
        xStr = xStr + " WHERE cdMatricula = " & pCdMatricula
        xStr = xStr + "   AND SQCONTRATO = " & pSqContrato

        If xContainer.LoadFromSQL(xStr, glbDatabaseEmpresaODBC, 0, False) Then

            ' COUNT(*) always returns one row, so NUMREG is readable here; zero means the join
            ' found no configured cargo for this contract.
            If xContainer.FieldByName("NUMREG").AsInteger = 0 Then
                ' Rows and column definitions are both cleared so the same container can be
                ' reloaded with the different columns of the CARGO query.
                xContainer.DeleteAll()
                xContainer.DeleteFields()
                xStr = "         SELECT CARGO.CdCargo,CARGO.DsCargo"
                xStr = xStr + "  FROM FUNCIONARIO"
                xStr = xStr + " INNER JOIN  CARGO ON CARGO.CdCargo =  FUNCIONARIO.CdCargo"
                xStr = xStr + " WHERE cdMatricula = " & pCdMatricula
                xStr = xStr + "   AND SQCONTRATO = " & pSqContrato

                If xContainer.LoadFromSQL(xStr, glbDatabaseEmpresaODBC, 0, False) Then
                    xCdCargo = xContainer.FieldByName("CdCargo").AsString
                    xDsCargo = xContainer.FieldByName("DsCargo").AsString

                    pMemError = "Cargo " & xCdCargo & "-" & xDsCargo & " não parametrizada"
                    PossuiCargoConfigurado = False
                End If
            End If
            xContainer = Nothing
        End If
    End Function

    ''' <summary>
    ''' Same two-step pattern as PossuiCargoConfigurado: count the verba in GPEDUVERBAS, and only if
    ''' the count is zero look it up in VERBA to build the message. The result is False only when
    ''' that lookup succeeds.
    ''' </summary>
    Private Function PossuiVerbaConfigurada(ByVal PcdVerba As Integer, ByRef pMemError As String) As Boolean
        Dim xStr As String
        Dim xContainer As clsContainer
        Dim xCdVerba As String
        Dim xDsVerba As String

        xStr = "         SELECT  COUNT(*) NUMREG"
        xContainer = New clsContainer
        xCdVerba = ""
        xDsVerba = ""
        PossuiVerbaConfigurada = True

        xStr = xStr + "  FROM GPEDUVERBAS"
        xStr = xStr + "  WHERE CD_VERBA = " & PcdVerba

        If xContainer.LoadFromSQL(xStr, glbDatabaseEmpresaODBC, 0, False) Then

            If xContainer.FieldByName("NUMREG").AsInteger = 0 Then
                ' Clears rows and columns so the container can take the CdVerba/DsVerba result
                ' set.
                xContainer.DeleteAll()
                xContainer.DeleteFields()
                xStr = "        SELECT CdVerba,DsVerba FROM VERBA "
                xStr = xStr + " WHERE VERBA.cdverba = " & PcdVerba

                If xContainer.LoadFromSQL(xStr, glbDatabaseEmpresaODBC, 0, False) Then
                    xCdVerba = xContainer.FieldByName("CdVerba").AsString
                    xDsVerba = xContainer.FieldByName("DsVerba").AsString

                    pMemError = "Verba " & xCdVerba & "-" & xDsVerba & " não parametrizada"
                    PossuiVerbaConfigurada = False
                End If
            End If

            xContainer = Nothing
        End If
    End Function


    ''' <summary>
    ''' Returns False only when the query loads successfully but yields no row for this registration
    ''' and contract; a failed load keeps the default True.
    ''' </summary>
    Private Function EhMatriculaValida(ByVal pCdMatricula As Integer, ByVal pSqContrato As Integer, ByRef pMemError As String) As Boolean
        Dim xStr As String
        Dim xContainer As clsContainer

        xStr = "         SELECT 1"
        xContainer = New clsContainer
        EhMatriculaValida = True

        xStr = xStr + "  FROM FUNCIONARIO"
        xStr = xStr + " WHERE CDMATRICULA = " & pCdMatricula
        xStr = xStr + "  AND SqContrato = " & pSqContrato

        If xContainer.LoadFromSQL(xStr, glbDatabaseEmpresaODBC, 0, False) Then
            If xContainer.Count = 0 Then
                pMemError = "Matricula inválida."
                Return False

            End If
        End If
    End Function

    ''' <summary>
    ''' Collects every failure as a row in pContainerError instead of stopping at the first, so one
    ''' movement can produce several messages. xMenError is reused, and each failing check
    ''' overwrites it before its row is inserted.
    ''' </summary>
    Private Function ValidaImportacao(ByVal pCdMatricula As Integer, ByVal pSqContrato As Integer, _
                                            ByVal PcdVerba As Integer, ByVal pContainerError As clsContainer) As Boolean
        Dim xMenError As String = ""

        ValidaImportacao = True

        ' The verba check does not depend on the employee, so it runs even when the registration
        ' is invalid.
        If Not PossuiVerbaConfigurada(PcdVerba, xMenError) Then
            ValidaImportacao = False
            pContainerError.Insert()
            pContainerError.FieldByName("MENSAGEM").AsString = xMenError
        End If

        ' The termination and cargo checks run only in the Else branch, because both look up the
        ' same FUNCIONARIO row that this check has just found to exist.
        If Not EhMatriculaValida(pCdMatricula, pSqContrato, xMenError) Then
            ValidaImportacao = False
            pContainerError.Insert()
            pContainerError.FieldByName("MENSAGEM").AsString = xMenError
        Else
            If EhFuncionarioDemitido(pCdMatricula, pSqContrato, xMenError) Then
                ValidaImportacao = False
                pContainerError.Insert()
                pContainerError.FieldByName("MENSAGEM").AsString = xMenError
            End If

            If Not PossuiCargoConfigurado(pCdMatricula, pSqContrato, xMenError) Then
                ValidaImportacao = False
                pContainerError.Insert()
                pContainerError.FieldByName("MENSAGEM").AsString = xMenError
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns the person's name through the FUNCIONARIO to PESSOA join, or the String default
    ''' Nothing when the load fails.
    ''' </summary>
    Private Function GetNomeFuncioario(ByVal pCdMatricula As Integer, ByVal pSqContrato As Integer) As String
        Dim xstrSQL As String
        Dim xContainer As clsContainer

        xstrSQL = "         SELECT PESSOA.nmPessoa"
        xContainer = New clsContainer
        xstrSQL = xstrSQL + "  FROM FUNCIONARIO"
        xstrSQL = xstrSQL + " INNER JOIN PESSOA ON PESSOA.CdPessoa =  FUNCIONARIO.CdPessoa"
        xstrSQL = xstrSQL + " WHERE cdMatricula = " & pCdMatricula
        xstrSQL = xstrSQL + "   AND SQCONTRATO =  " & pSqContrato

        If xContainer.LoadFromSQL(xstrSQL, glbDatabaseEmpresaODBC, 0, False) Then
            GetNomeFuncioario = xContainer.FieldByName("nmPessoa").AsString
        End If

    End Function

    ''' <summary>
    ''' Adds one error message to the rejected tree, creating the registration row and its first
    ''' contract row when the registration is not there yet. The name is looked up only when the
    ''' registration row is first created, using the contract of that first call.
    ''' </summary>
    Private Sub AddFuncNaoImportado(ByVal pCdMatricula As Integer, ByVal pSqContrato As Integer, ByVal pMensagem As String)
        Dim xStrFind As String

        xStrFind = "CDMATRICULA=" & pCdMatricula

        ' The code relies on a successful locate leaving the container on the matching row,
        ' because the FieldByName calls that follow act on the current row.
        If GetContFuncionarioNaoImp.LocateWhere(xStrFind, True) Then
            xStrFind = "SQCONTRATO=" & pSqContrato

            ' The contract is searched only inside the CONTRATOS object of the registration row
            ' just located.
            If GetContFuncionarioNaoImp.FieldByName("CONTRATOS").AsObject.LocateWhere(xStrFind, True) Then

                ' Existing contract: the message is appended as a new MENSAGENS row.
                GetContFuncionarioNaoImp.FieldByName("CONTRATOS").AsObject.FieldByName("MENSAGENS").AsObject.Insert()
                GetContFuncionarioNaoImp.FieldByName("CONTRATOS").AsObject.FieldByName("MENSAGENS").AsObject.FieldByName("MENSAGEM").AsString = pMensagem
            Else
                GetContFuncionarioNaoImp.FieldByName("CONTRATOS").AsObject = New clsContainer
                GetContFuncionarioNaoImp.FieldByName("CONTRATOS").AsObject.Insert()
                GetContFuncionarioNaoImp.FieldByName("CONTRATOS").AsObject.AddField("SQCONTRATO", enuContainerDataType.CDT_INTEGER)
                GetContFuncionarioNaoImp.FieldByName("CONTRATOS").AsObject.AddField("MENSAGENS", enuContainerDataType.CDT_OBJECT)
                GetContFuncionarioNaoImp.FieldByName("CONTRATOS").AsObject.FieldByName("SQCONTRATO").AsInteger = pSqContrato
                GetContFuncionarioNaoImp.FieldByName("CONTRATOS").AsObject.FieldByName("MENSAGENS").AsObject = New clsContainer
                GetContFuncionarioNaoImp.FieldByName("CONTRATOS").AsObject.FieldByName("MENSAGENS").AsObject.AddField("MENSAGEM", enuContainerDataType.CDT_STRING)
                GetContFuncionarioNaoImp.FieldByName("CONTRATOS").AsObject.FieldByName("MENSAGENS").AsObject.Insert()
                GetContFuncionarioNaoImp.FieldByName("CONTRATOS").AsObject.FieldByName("MENSAGENS").AsObject.FieldByName("MENSAGEM").AsString = pMensagem
            End If
        Else
            ' New registration: builds the row, then a CONTRATOS container with one SQCONTRATO
            ' row, then a MENSAGENS container with one message, in that order, because each level
            ' must exist before its field can be set.
            GetContFuncionarioNaoImp.Insert()
            GetContFuncionarioNaoImp.FieldByName("CDMATRICULA").AsInteger = pCdMatricula
            GetContFuncionarioNaoImp.FieldByName("NOMEFUNC").AsString = GetNomeFuncioario(pCdMatricula, pSqContrato)
            GetContFuncionarioNaoImp.FieldByName("CONTRATOS").AsObject = New clsContainer
            GetContFuncionarioNaoImp.FieldByName("CONTRATOS").AsObject.AddField("SQCONTRATO", enuContainerDataType.CDT_INTEGER)
            GetContFuncionarioNaoImp.FieldByName("CONTRATOS").AsObject.AddField("MENSAGENS", enuContainerDataType.CDT_OBJECT)
            GetContFuncionarioNaoImp.FieldByName("CONTRATOS").AsObject.Insert()
            GetContFuncionarioNaoImp.FieldByName("CONTRATOS").AsObject.FieldByName("SQCONTRATO").AsInteger = pSqContrato
            GetContFuncionarioNaoImp.FieldByName("CONTRATOS").AsObject.FieldByName("MENSAGENS").AsObject = New clsContainer
            GetContFuncionarioNaoImp.FieldByName("CONTRATOS").AsObject.FieldByName("MENSAGENS").AsObject.AddField("MENSAGEM", enuContainerDataType.CDT_STRING)
            GetContFuncionarioNaoImp.FieldByName("CONTRATOS").AsObject.FieldByName("MENSAGENS").AsObject.Insert()
            GetContFuncionarioNaoImp.FieldByName("CONTRATOS").AsObject.FieldByName("MENSAGENS").AsObject.FieldByName("MENSAGEM").AsString = pMensagem
        End If

    End Sub

    ''' <summary>
    ''' Loads the month's movements into containerMovimentos and validates each row. Passing rows
    ''' get INTEGRA = 'S'; failing rows keep 'N', and each of their messages is added to the
    ''' rejected tree.
    ''' </summary>
    Private Sub ValidaMovimentos()
        Dim xCdMatricula As Integer
        Dim xSqContrato As Integer
        Dim xCdVerba As Integer
        Dim xContainerErros As clsContainer

        xContainerErros = New clsContainer
        containerMovimentos = GetMovimentos()

        ' One MENSAGEM column is enough because ValidaImportacao writes only that field.
        xContainerErros.AddField("MENSAGEM", enuContainerDataType.CDT_STRING)

        ' The loop starts at the container's position right after loading and uses the shared
        ' cursor, which Importar rewinds with MoveFirst before its own pass.
        While Not containerMovimentos.EOF
            xCdMatricula = containerMovimentos.FieldByName("CD_MATRICULA").AsInteger
            xSqContrato = containerMovimentos.FieldByName("SQ_CONTRATO").AsInteger
            xCdVerba = containerMovimentos.FieldByName("CD_VERBA").AsInteger
            ' Cleared per movement so that messages of the previous row are not reported again for
            ' this one.
            xContainerErros.DeleteAll()

            If ValidaImportacao(xCdMatricula, xSqContrato, xCdVerba, xContainerErros) Then
                containerMovimentos.FieldByName("INTEGRA").AsString = "S"
            Else
                ' Inserting leaves the cursor on the last row, so it is rewound to report every
                ' message of this movement.
                xContainerErros.MoveFirst()

                While Not xContainerErros.EOF
                    AddFuncNaoImportado(xCdMatricula, xSqContrato, xContainerErros.FieldByName("MENSAGEM").AsString)
                    xContainerErros.MoveNext()
                End While
            End If

            containerMovimentos.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Adds one accepted movement to the tree: finds or creates the registration row, then the
    ''' contract row, then appends a verba row. TOTALGERAL adds up hours over all contracts, so
    ''' contract 1 with 20 and contract 2 with 15 give 35 for that registration.
    ''' </summary>
    Private Sub AddFuncImportado(ByVal pCdMatricula As Integer, ByVal pSqContrato As Short, _
                                 ByVal pHorasAula As Integer, ByVal PcdVerba As Integer, ByVal pDataMov As Date)
        Dim xStrFind As String

        xStrFind = "CDMATRICULA=" & pCdMatricula

        ' Registration already present: the hours are added to its existing total after the verba
        ' row is stored.
        If GetContFuncionarioImp.LocateWhere(xStrFind, True) Then
            xStrFind = "SQCONTRATO=" & pSqContrato

            ' Existing contract: only a new verba row is appended under it.
            If GetContFuncionarioImp.FieldByName("CONTRATOS").AsObject.LocateWhere(xStrFind, True) Then
                GetContFuncionarioImp.FieldByName("CONTRATOS").AsObject.FieldByName("VERBAS").AsObject.Insert()
                GetContFuncionarioImp.FieldByName("CONTRATOS").AsObject.FieldByName("VERBAS").AsObject.FieldByName("CDVERBA").AsInteger = PcdVerba
                GetContFuncionarioImp.FieldByName("CONTRATOS").AsObject.FieldByName("VERBAS").AsObject.FieldByName("DTMOVIMENTO").AsDate = pDataMov
                GetContFuncionarioImp.FieldByName("CONTRATOS").AsObject.FieldByName("VERBAS").AsObject.FieldByName("VLHORAS").AsInteger = pHorasAula
            Else
                ' New contract under an existing registration: a CONTRATOS row is appended with
                ' its own new VERBAS container.
                GetContFuncionarioImp.FieldByName("CONTRATOS").AsObject.Insert()
                GetContFuncionarioImp.FieldByName("CONTRATOS").AsObject.FieldByName("SQCONTRATO").AsInteger = pSqContrato
                GetContFuncionarioImp.FieldByName("CONTRATOS").AsObject.FieldByName("VERBAS").AsObject = New clsContainer
                GetContFuncionarioImp.FieldByName("CONTRATOS").AsObject.FieldByName("VERBAS").AsObject.AddField("CDVERBA", enuContainerDataType.CDT_INTEGER)
                GetContFuncionarioImp.FieldByName("CONTRATOS").AsObject.FieldByName("VERBAS").AsObject.AddField("DTMOVIMENTO", enuContainerDataType.CDT_DATE)
                GetContFuncionarioImp.FieldByName("CONTRATOS").AsObject.FieldByName("VERBAS").AsObject.AddField("VLHORAS", enuContainerDataType.CDT_INTEGER)
                GetContFuncionarioImp.FieldByName("CONTRATOS").AsObject.FieldByName("VERBAS").AsObject.Insert()
                GetContFuncionarioImp.FieldByName("CONTRATOS").AsObject.FieldByName("VERBAS").AsObject.FieldByName("CDVERBA").AsInteger = PcdVerba
                GetContFuncionarioImp.FieldByName("CONTRATOS").AsObject.FieldByName("VERBAS").AsObject.FieldByName("DTMOVIMENTO").AsDate = pDataMov
                GetContFuncionarioImp.FieldByName("CONTRATOS").AsObject.FieldByName("VERBAS").AsObject.FieldByName("VLHORAS").AsInteger = pHorasAula
            End If

            ' Runs for both the existing and the new contract branch, so the total covers every
            ' contract of the registration.
            GetContFuncionarioImp.FieldByName("TOTALGERAL").AsInteger += pHorasAula

        Else
            ' First accepted movement of this registration: the total starts at this movement's
            ' hours instead of being added to.
            GetContFuncionarioImp.Insert()
            GetContFuncionarioImp.FieldByName("CDMATRICULA").AsString = pCdMatricula
            GetContFuncionarioImp.FieldByName("CONTRATOS").AsObject = New clsContainer
            GetContFuncionarioImp.FieldByName("CONTRATOS").AsObject.AddField("SQCONTRATO", enuContainerDataType.CDT_INTEGER)
            GetContFuncionarioImp.FieldByName("CONTRATOS").AsObject.AddField("VERBAS", enuContainerDataType.CDT_OBJECT)
            GetContFuncionarioImp.FieldByName("CONTRATOS").AsObject.Insert()
            GetContFuncionarioImp.FieldByName("CONTRATOS").AsObject.FieldByName("SQCONTRATO").AsInteger = pSqContrato
            GetContFuncionarioImp.FieldByName("CONTRATOS").AsObject.FieldByName("VERBAS").AsObject = New clsContainer
            GetContFuncionarioImp.FieldByName("CONTRATOS").AsObject.FieldByName("VERBAS").AsObject.AddField("CDVERBA", enuContainerDataType.CDT_INTEGER)
            GetContFuncionarioImp.FieldByName("CONTRATOS").AsObject.FieldByName("VERBAS").AsObject.AddField("VLHORAS", enuContainerDataType.CDT_INTEGER)
            GetContFuncionarioImp.FieldByName("CONTRATOS").AsObject.FieldByName("VERBAS").AsObject.AddField("DTMOVIMENTO", enuContainerDataType.CDT_DATE)
            GetContFuncionarioImp.FieldByName("CONTRATOS").AsObject.FieldByName("VERBAS").AsObject.Insert()
            GetContFuncionarioImp.FieldByName("CONTRATOS").AsObject.FieldByName("VERBAS").AsObject.FieldByName("CDVERBA").AsInteger = PcdVerba
            GetContFuncionarioImp.FieldByName("CONTRATOS").AsObject.FieldByName("VERBAS").AsObject.FieldByName("DTMOVIMENTO").AsDate = pDataMov
            GetContFuncionarioImp.FieldByName("CONTRATOS").AsObject.FieldByName("VERBAS").AsObject.FieldByName("VLHORAS").AsInteger = pHorasAula
            GetContFuncionarioImp.FieldByName("TOTALGERAL").AsInteger = pHorasAula
        End If

    End Sub

    ''' <summary>
    ''' Checks for a MOVIMENTOFIXO row with the same registration, contract, verba, type 9 and start
    ''' date. A failed load leaves the Boolean default False, which makes the caller insert.
    ''' </summary>
    Private Function ExisteMovimentoFixo(ByVal PMatricula As Integer, ByVal pSqContrato As Short, _
                                      ByVal PcdVerba As Short, ByVal PdtInicioMovto As Date) As Boolean
        Dim xStr As String
        Dim xDtInicioMovto As String
        Dim xContainer As clsContainer

        xStr = "         SELECT 1 FROM MOVIMENTOFIXO "
        ' Dates are written as #mm/dd/yyyy# literals, month first, and this form is used in every
        ' date comparison and insert in the class.
        xDtInicioMovto = "#" & VB6Methods.Format6(PdtInicioMovto, "mm/dd/yyyy", 0, 0) & "#"
        xContainer = New clsContainer
        xStr = xStr + " WHERE CDMATRICULA = " & PMatricula
        xStr = xStr + "   AND SQCONTRATO =  " & pSqContrato
        xStr = xStr + "   AND CDVERBA = " & PcdVerba
        xStr = xStr + "   AND TPCALCULO = 9"
        xStr = xStr + "   AND DtInicioMovto = " & xDtInicioMovto
        If xContainer.LoadFromSQL(xStr, glbDatabaseEmpresaODBC, 0, False) Then
            Return xContainer.Count > 0
        End If

    End Function

    ''' <summary>
    ''' Sets IN_INTEGROU to -1 on the source row so that the next GetMovimentos, which selects
    ''' IN_INTEGROU = 0, does not pick it up again. The key matches on DT_MOVIMENTO at day
    ''' precision.
    ''' </summary>
    Private Sub UpdateEDUMovimentoFixo(ByVal PclsContainer As clsContainer)
        Dim xstrSQL As String
        Dim xDtMovimento As String

        xstrSQL = "         UPDATE GPEDUMOVIMENTO"
        xDtMovimento = "#" & VB6Methods.Format6(PclsContainer.FieldByName("DT_MOVIMENTO").AsDate, "mm/dd/yyyy", 0, 0) & "#"

        xstrSQL = xstrSQL + "   SET IN_INTEGROU = -1"

        xstrSQL = xstrSQL + " WHERE CD_MATRICULA = " & PclsContainer.FieldByName("CD_MATRICULA").AsInteger
        xstrSQL = xstrSQL + "   AND SQ_CONTRATO = " & PclsContainer.FieldByName("SQ_CONTRATO").AsInteger
        xstrSQL = xstrSQL + "   AND TP_CALCULO = 9"
        xstrSQL = xstrSQL + "   AND CD_VERBA = " & PclsContainer.FieldByName("CD_VERBA").AsInteger
        xstrSQL = xstrSQL + "   AND DT_MOVIMENTO = " & xDtMovimento

        ' The result of the call only decides an early exit, and nothing follows it in the method.
        If Not supCreateRecordset(xstrSQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Overwrites the value of an existing fixed movement while keeping the previous one. In an SQL
    ''' UPDATE every right-hand side sees the pre-update row, so vlAnterior receives the old
    ''' VlMovimento even though both columns change in the same statement.
    ''' </summary>
    Private Sub UpdateMovimentoFixo(ByVal PclsContainer As clsContainer)
        Dim xstrSQL As String
        Dim xDtMovimentoSUP As String

        xstrSQL = "        UPDATE MOVIMENTOFIXO"
        xDtMovimentoSUP = "#" & VB6Methods.Format6(PclsContainer.FieldByName("DT_MOVIMENTO").AsDate, "mm/dd/yyyy", 0, 0) & "#"
        xstrSQL = xstrSQL + "  SET vlAnterior =  VlMovimento "
        xstrSQL = xstrSQL + "     ,VlMovimento = " & PclsContainer.FieldByName("VL_MOVIMENTO").AsInteger
        xstrSQL = xstrSQL + "WHERE cdMatricula = " & PclsContainer.FieldByName("CD_MATRICULA").AsInteger
        xstrSQL = xstrSQL + "  AND SqContrato = " & PclsContainer.FieldByName("SQ_CONTRATO").AsInteger
        xstrSQL = xstrSQL + "  AND TpCalculo = 9"
        xstrSQL = xstrSQL + "  AND CdVerba = " & PclsContainer.FieldByName("CD_VERBA").AsInteger
        xstrSQL = xstrSQL + "  AND DtInicioMovto =" & xDtMovimentoSUP

        If Not supCreateRecordset(xstrSQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Inserts a new fixed movement with type 9, using the source DT_MOVIMENTO as DtInicioMovto and
    ''' taking the value, occurrence count and validity dates from the source row. Every other
    ''' column gets a constant that does not depend on the input.
    ''' </summary>
    Private Sub InsertMovimentoFixo(ByVal PclsContainer As clsContainer)
        Dim xstrSQL As String
        Dim xDtMovimento As String
        Dim xDtInicioValidade As String
        Dim xDtFimValidade As String

        xstrSQL = "       INSERT INTO MOVIMENTOFIXO "
        xDtMovimento = "#" & VB6Methods.Format6(PclsContainer.FieldByName("DT_MOVIMENTO").AsDate, "mm/dd/yyyy", 0, 0) & "#"
        xDtInicioValidade = "#" & VB6Methods.Format6(PclsContainer.FieldByName("DT_INICIO_VALIDADE").AsDate, "mm/dd/yyyy", 0, 0) & "#"
        ' DT_FIM_VALIDADE is formatted without a date check here; GravaMovimentoFixo fills it from
        ' the start date and occurrence count before calling this method when it is empty.
        xDtFimValidade = "#" & VB6Methods.Format6(PclsContainer.FieldByName("DT_FIM_VALIDADE").AsDate, "mm/dd/yyyy", 0, 0) & "#"


        xstrSQL = xstrSQL + "           (CdMatricula "
        xstrSQL = xstrSQL + "           ,SqContrato"
        xstrSQL = xstrSQL + "           ,CdVerba"
        xstrSQL = xstrSQL + "           ,TpCalculo"
        xstrSQL = xstrSQL + "           ,DtInicioMovto"
        xstrSQL = xstrSQL + "           ,VlMovimento"
        xstrSQL = xstrSQL + "           ,NrOcorrencia"
        xstrSQL = xstrSQL + "           ,DtInicioValidade"
        xstrSQL = xstrSQL + "           ,DtFinalValidade"
        xstrSQL = xstrSQL + "           ,in13Slr"
        xstrSQL = xstrSQL + "           ,inFerias"
        xstrSQL = xstrSQL + "           ,inIncidencia"
        xstrSQL = xstrSQL + "           ,InSuspenso"
        xstrSQL = xstrSQL + "           ,vlSimulado"
        xstrSQL = xstrSQL + "           ,dtInicioSimulado"
        xstrSQL = xstrSQL + "           ,inVlIntegralProp"
        xstrSQL = xstrSQL + "           ,inRescisao"
        xstrSQL = xstrSQL + "           ,nrCPF"
        xstrSQL = xstrSQL + "           ,vlAnterior"
        xstrSQL = xstrSQL + "           ,DsObservacoes"
        xstrSQL = xstrSQL + "           ,NrOcorrido)"
        xstrSQL = xstrSQL + "     VALUES"
        xstrSQL = xstrSQL + "           (" & PclsContainer.FieldByName("CD_MATRICULA").AsInteger
        xstrSQL = xstrSQL + "           ," & PclsContainer.FieldByName("SQ_CONTRATO").AsInteger
        xstrSQL = xstrSQL + "           ," & PclsContainer.FieldByName("CD_VERBA").AsInteger
        xstrSQL = xstrSQL + "           ,9"
        xstrSQL = xstrSQL + "           ," & xDtMovimento
        xstrSQL = xstrSQL + "           ," & PclsContainer.FieldByName("VL_MOVIMENTO").AsInteger
        xstrSQL = xstrSQL + "           ," & PclsContainer.FieldByName("NR_OCORRENCIA").AsInteger
        xstrSQL = xstrSQL + "           ," & xDtInicioValidade
        xstrSQL = xstrSQL + "           ," & xDtFimValidade
        xstrSQL = xstrSQL + "           ," & 0
        xstrSQL = xstrSQL + "           ," & 0
        xstrSQL = xstrSQL + "           ," & 0
        xstrSQL = xstrSQL + "           ,'N'"
        xstrSQL = xstrSQL + "           ," & 0
        xstrSQL = xstrSQL + "           , Null"
        xstrSQL = xstrSQL + "           ," & -1
        xstrSQL = xstrSQL + "           ," & -1
        xstrSQL = xstrSQL + "           , Null"
        xstrSQL = xstrSQL + "           ," & 0
        xstrSQL = xstrSQL + "           ,''"
        xstrSQL = xstrSQL + "           ," & 0 & ")"

        If Not supCreateRecordset(xstrSQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Scans containerMovimentos from the first row for an accepted (INTEGRA = 'S') row that
    ''' matches all four keys, and returns a one-row container with the same columns loaded from it,
    ''' or Nothing when none matches. Each call moves the shared cursor, so it must not run while
    ''' another loop depends on that position.
    ''' </summary>
    Private Function GetDadosMovFixoEdusoft(ByVal PMatricula As Integer, ByVal pSqContrato As Short, _
                                            ByVal PcdVerba As Short, ByVal pDateIniMov As Date) As clsContainer
        Dim xCdMatricula As Integer
        Dim xSqContrato As Short
        Dim xCdVerba As Integer
        Dim xDateIniMov As Date
        Dim xClsContainer As clsContainer

        containerMovimentos.MoveFirst()
        containerMovimentos.MoveFirst()

        While Not containerMovimentos.EOF


            ' Rejected rows are skipped, so only movements that passed ValidaMovimentos can be
            ' found.
            If containerMovimentos.FieldByName("INTEGRA").AsString = "S" Then
                xCdMatricula = containerMovimentos.FieldByName("CD_MATRICULA").AsInteger
                xSqContrato = containerMovimentos.FieldByName("SQ_CONTRATO").AsInteger
                xCdVerba = containerMovimentos.FieldByName("CD_VERBA").AsInteger
                xDateIniMov = containerMovimentos.FieldByName("DT_MOVIMENTO").AsDate

                ' The dates are compared as yyyymmdd strings, so two values on the same day match
                ' even when their times differ.
                If (xCdMatricula = PMatricula) And (pSqContrato = xSqContrato) And _
                    (PcdVerba = xCdVerba) And (VB6Methods.Format6(pDateIniMov, "yyyymmdd", 0, 0) = VB6Methods.Format6(xDateIniMov, "yyyymmdd", 0, 0)) Then
                    xClsContainer = New clsContainer()
                    xClsContainer.LoadFieldsFromContainer(containerMovimentos)
                    xClsContainer.Insert()
                    xClsContainer.LoadRecordFromContainer(containerMovimentos)
                    Return xClsContainer
                End If
            End If

            containerMovimentos.MoveNext()
        End While

    End Function

    ''' <summary>
    ''' Writes one history row per registration, contract, verba, movement date and day of the run.
    ''' Running again on the same day updates the existing row; a run on another day inserts a new
    ''' one. It is called for rejected movements from Importar and for written ones from
    ''' GravaMovimentoFixo.
    ''' </summary>
    Private Sub GravaLog(ByVal PclsContainer As clsContainer)
        Dim xstrSQL As String
        Dim xDtMovimento As String
        Dim xDtInicioValidade As String
        Dim xDtFimValidade As String

        xstrSQL = ""
        xDtMovimento = "#" & VB6Methods.Format6(PclsContainer.FieldByName("DT_MOVIMENTO").AsDate, "mm/dd/yyyy", 0, 0) & "#"
        xDtInicioValidade = "#" & VB6Methods.Format6(PclsContainer.FieldByName("DT_INICIO_VALIDADE").AsDate, "mm/dd/yyyy", 0, 0) & "#"
        ' The end of validity is optional: it becomes an SQL Null unless the field holds a date.
        xDtFimValidade = "Null"
        If VB6Methods.IsDate6(PclsContainer.FieldByName("DT_FIM_VALIDADE").Value) Then
            xDtFimValidade = "#" & VB6Methods.Format6(PclsContainer.FieldByName("DT_FIM_VALIDADE").AsDate, "mm/dd/yyyy", 0, 0) & "#"
        End If

        xstrSQL = " SELECT * FROM GPEDUHISTORICOMOVIMENTO "
        xstrSQL = xstrSQL & " WHERE CD_MATRICULA = " & PclsContainer.FieldByName("CD_MATRICULA").AsInteger
        xstrSQL = xstrSQL & " AND SQ_CONTRATO = " & PclsContainer.FieldByName("SQ_CONTRATO").AsInteger
        xstrSQL = xstrSQL & " AND CD_VERBA = " & PclsContainer.FieldByName("CD_VERBA").AsInteger
        xstrSQL = xstrSQL & " AND TP_CALCULO = 9"
        xstrSQL = xstrSQL & " AND DT_MOVIMENTO = " & xDtMovimento
        ' The run's date is part of the key, which keeps each day's runs in separate history rows.
        xstrSQL = xstrSQL & " AND DT_ATUALIZACAO = #" & VB6Methods.Format6(Now, "mm/dd/yyyy", 0, 0) & "#"

        ' The existence check below reads glbSnapShot, which this dynaset query is relied on to
        ' fill.
        If Not supCreateRecordset(xstrSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub

        ' A row already exists for today with this key, so its values are overwritten instead of
        ' being inserted again.
        If Not glbSnapShot.EOF Then
            xstrSQL = "          UPDATE GPEDUHISTORICOMOVIMENTO SET"
            xstrSQL = xstrSQL & "     NR_OCORRENCIA = " & PclsContainer.FieldByName("NR_OCORRENCIA").AsInteger
            xstrSQL = xstrSQL & ",     DT_INICIO_VALIDADE = " & xDtInicioValidade
            xstrSQL = xstrSQL & ",     DT_FIM_VALIDADE = " & xDtFimValidade
            xstrSQL = xstrSQL & ",     VL_MOVIMENTO = " & PclsContainer.FieldByName("VL_MOVIMENTO").AsInteger
            xstrSQL = xstrSQL & " WHERE CD_MATRICULA = " & PclsContainer.FieldByName("CD_MATRICULA").AsInteger
            xstrSQL = xstrSQL & "     AND SQ_CONTRATO = " & PclsContainer.FieldByName("SQ_CONTRATO").AsInteger
            xstrSQL = xstrSQL & "     AND CD_VERBA = " & PclsContainer.FieldByName("CD_VERBA").AsInteger
            xstrSQL = xstrSQL & "     AND TP_CALCULO = 9"
            xstrSQL = xstrSQL & "     AND DT_MOVIMENTO = " & xDtMovimento
            xstrSQL = xstrSQL & "     AND DT_ATUALIZACAO = #" & VB6Methods.Format6(Now, "mm/dd/yyyy", 0, 0) & "#"

            If Not supCreateRecordset(xstrSQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub
        Else
            xstrSQL = " INSERT INTO GPEDUHISTORICOMOVIMENTO "
            xstrSQL = xstrSQL & "          (CD_MATRICULA"
            xstrSQL = xstrSQL & "           ,SQ_CONTRATO"
            xstrSQL = xstrSQL & "           ,CD_VERBA"
            xstrSQL = xstrSQL & "           ,TP_CALCULO"
            xstrSQL = xstrSQL & "           ,DT_MOVIMENTO"
            xstrSQL = xstrSQL & "           ,NR_OCORRENCIA"
            xstrSQL = xstrSQL & "           ,DT_INICIO_VALIDADE"
            xstrSQL = xstrSQL & "           ,DT_FIM_VALIDADE"
            xstrSQL = xstrSQL & "           ,VL_MOVIMENTO"
            xstrSQL = xstrSQL & "           ,DT_ATUALIZACAO)"
            xstrSQL = xstrSQL & "      VALUES"
            xstrSQL = xstrSQL & "           (" & PclsContainer.FieldByName("CD_MATRICULA").AsInteger
            xstrSQL = xstrSQL & "            ," & PclsContainer.FieldByName("SQ_CONTRATO").AsInteger
            xstrSQL = xstrSQL & "            ," & PclsContainer.FieldByName("CD_VERBA").AsInteger
            xstrSQL = xstrSQL & "            ,9 "
            xstrSQL = xstrSQL & "            ," & xDtMovimento
            xstrSQL = xstrSQL & "            ," & PclsContainer.FieldByName("NR_OCORRENCIA").AsInteger
            xstrSQL = xstrSQL & "            ," & xDtInicioValidade
            ' Same test as for xDtFimValidade above, so the inserted value matches what the update
            ' branch would write.
            If VB6Methods.IsDate6(PclsContainer.FieldByName("DT_FIM_VALIDADE").Value) Then
                xstrSQL = xstrSQL & "            ," & xDtFimValidade
            Else
                xstrSQL = xstrSQL & "            ,Null"
            End If
            xstrSQL = xstrSQL & "            ," & PclsContainer.FieldByName("VL_MOVIMENTO").AsInteger
            xstrSQL = xstrSQL & "            ,#" & VB6Methods.Format6(Now, "mm/dd/yyyy", 0, 0) & "#"
            xstrSQL = xstrSQL & "           )"

            If Not supCreateRecordset(xstrSQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub
        End If

        ' Closes the recordset opened by the SELECT once the update or insert has run.
        glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Walks the accepted tree (registration, then contract, then verba) and, for each verba row,
    ''' fetches the full source movement, fills any missing end of validity, and then inserts or
    ''' updates MOVIMENTOFIXO, marks the source as integrated and writes history. It runs inside the
    ''' transaction opened by Importar.
    ''' </summary>
    Private Sub GravaMovimentoFixo()
        Dim xCdMatricula As Integer
        Dim xSqContrato As Short
        Dim xCdVerba As Short
        Dim xDateIniMov As Date
        Dim xNrhorasVinculoUnico As Integer
        Dim xNrHorasVinculoMultiplo As Integer
        Dim xclsContainerVerbas As clsContainer
        Dim xclsContainerContratos As clsContainer
        Dim xclsContainerMovFixo As clsContainer

        xNrhorasVinculoUnico = containerParametros.FieldByName("NR_HORAS_VINCULO_UNICO").AsInteger
        xNrHorasVinculoMultiplo = containerParametros.FieldByName("NR_HORAS_VINCULO_MULTIPLO").AsInteger
        GetContFuncionarioImp.MoveFirst()

        While Not GetContFuncionarioImp.EOF
            xCdMatricula = GetContFuncionarioImp.FieldByName("CDMATRICULA").AsInteger
            xclsContainerContratos = GetContFuncionarioImp.FieldByName("CONTRATOS").AsObject
            xclsContainerContratos.MoveFirst()

            While Not xclsContainerContratos.EOF
                xSqContrato = xclsContainerContratos.FieldByName("SQCONTRATO").AsInteger
                ' VERBAS is read from the current row of the CONTRATOS container, which is the
                ' same object as xclsContainerContratos, so it follows the contract loop.
                xclsContainerVerbas = GetContFuncionarioImp.FieldByName("CONTRATOS").AsObject.FieldByName("VERBAS").AsObject
                xclsContainerVerbas.MoveFirst()

                While Not xclsContainerVerbas.EOF
                    xCdVerba = xclsContainerVerbas.FieldByName("CDVERBA").AsInteger
                    xDateIniMov = xclsContainerVerbas.FieldByName("DTMOVIMENTO").AsDate
                    ' The lookup matches on the same four keys stored in the tree, all taken from
                    ' accepted rows, so the tree and the source rows stay in step.
                    xclsContainerMovFixo = GetDadosMovFixoEdusoft(xCdMatricula, xSqContrato, xCdVerba, xDateIniMov)

                    ' When the end date is empty, it is derived as DT_INICIO_VALIDADE plus
                    ' NR_OCORRENCIA months: a start on the 10th with 3 occurrences gives an end on
                    ' the 10th three months later.
                    If Not VB6Methods.IsDate6(xclsContainerMovFixo.FieldByName("DT_FIM_VALIDADE").Value) Then
                        xclsContainerMovFixo.FieldByName("DT_FIM_VALIDADE").AsDate = _
                                            VB6VariantMethods.DateAdd6("m", xclsContainerMovFixo.FieldByName("NR_OCORRENCIA").AsInteger, _
                                                     xclsContainerMovFixo.FieldByName("DT_INICIO_VALIDADE").AsDate)
                    End If

                    ' Insert or update is chosen by the same key used for the lookup, so a second
                    ' import of the same start date replaces the value rather than duplicating it.
                    If Not ExisteMovimentoFixo(xCdMatricula, xSqContrato, xCdVerba, xDateIniMov) Then
                        InsertMovimentoFixo(xclsContainerMovFixo)
                    Else
                        UpdateMovimentoFixo(xclsContainerMovFixo)
                    End If

                    ' Order per movement: write MOVIMENTOFIXO, then mark the source row, then
                    ' record history; all three share the open transaction.
                    UpdateEDUMovimentoFixo(xclsContainerMovFixo)
                    GravaLog(xclsContainerMovFixo)
                    possuiErros = False
                    xclsContainerVerbas.MoveNext()
                End While

                xclsContainerContratos.MoveNext()
            End While

            GetContFuncionarioImp.MoveNext()
        End While

        xclsContainerContratos = Nothing
        xclsContainerVerbas = Nothing
        xclsContainerMovFixo = Nothing
    End Sub

    ''' <summary>
    ''' Drops the cached containers so the next Importar starts from empty trees; the lazy
    ''' properties rebuild the two trees, and EhValido reloads the parameters.
    ''' </summary>
    Public Sub LimpaMemoria()
        containerMovimentos = Nothing
        containerFuncImportado = Nothing
        contFuncNaoImportado = Nothing
        containerParametros = Nothing
    End Sub

    ''' <summary>
    ''' Sets up the report and its header; the title shows the month and year of DT_CORTE from the
    ''' parameters, while the period field shows glbDtRef.
    ''' </summary>
    Private Sub ImprimeCabecalhoGeral()
        Dim xDtCorte As String
        Dim xTitulo As String
        Dim xTipo As String
        Dim xNumPaginas As Short
        Dim xGrupo As String
        Dim xQuebra As Short
        Dim xImprFilial As Short
        Dim xModoRel As Short

        ' Reads the parameter row loaded by EhValido, which therefore must have succeeded in this
        ' run.
        xDtCorte = VB6Methods.Format6(containerParametros.FieldByName("DT_CORTE").AsDate, "mm/yyyy", 0, 0)
        xTitulo = " Relatório de Importação EDUSOFT Competência : " & xDtCorte

        xTipo = "C"
        xNumPaginas = 0
        xGrupo = "TempA@@@.rel"
        xQuebra = -1
        xImprFilial = -1
        xModoRel = 1

        supParametrosConfiguracaoRelatorio(xTipo, xNumPaginas, xGrupo, _
                                            xQuebra, xImprFilial, xModoRel)

        frmConfiguracoesRelatorio.Tag = "#PROTEGE#"

        supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@>" & _
                               "<@" & xTitulo & "@>" & _
                               "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@" & "@>", Nothing)

    End Sub

    ''' <summary>
    ''' Joins the contract numbers with "/", for example contracts 1 and 2 give "1/2". The single
    ''' space is the starting value and marks that nothing has been added yet, so an empty container
    ''' returns " ".
    ''' </summary>
    Private Function GetStringContrato(ByVal pContainerContratos As clsContainer) As String

        GetStringContrato = " "
        pContainerContratos.MoveFirst()

        While Not pContainerContratos.EOF
            If GetStringContrato = " " Then
                GetStringContrato = pContainerContratos.FieldByName("SQCONTRATO").AsString
            Else
                GetStringContrato = GetStringContrato & "/" & pContainerContratos.FieldByName("SQCONTRATO").AsString
            End If
            pContainerContratos.MoveNext()
        End While

    End Function

    ''' <summary>
    ''' Prints one line per imported registration, with total hours, the limit that applies and the
    ''' hours above it. The limit depends on the number of contracts: more than one uses
    ''' NR_HORAS_VINCULO_MULTIPLO, one uses NR_HORAS_VINCULO_UNICO.
    ''' </summary>
    Private Sub ImprimeFuncImportados()
        Dim xLinha As String
        Dim xCdMatricula As Integer
        Dim xStrContratos As String
        Dim xTotalGeral As Short
        Dim xNumVinculo As Short
        Dim xExcedente As Short
        Dim xMeg As String
        Dim xstrSQL As String
        Dim xContainerContratos As clsContainer

        xLinha = ""
        xstrSQL = ""
        xMeg = ""

        ' Nothing is printed, not even the section title, when no movement was accepted.
        If GetContFuncionarioImp.Count <> 0 Then
            Dim xNrhorasVinculoUnico As Integer
            Dim xNrHorasVinculoMultiplo As Integer
            xNrhorasVinculoUnico = containerParametros.FieldByName("NR_HORAS_VINCULO_UNICO").AsInteger
            xNrHorasVinculoMultiplo = containerParametros.FieldByName("NR_HORAS_VINCULO_MULTIPLO").AsInteger

            xLinha = Space(132)
            supMontaLinha(xLinha, "Funcionários Importados", 132, "E", 1)
            supImprimeLinha(xLinha, "")
            supImprimeLinha(xLinha, "")
            supMontaLinha(xLinha, "Matricula   Contrato(s)  Mensagem                                          Total/Horas       Limite     Excedente", 132, "E", 1)
            supImprimeLinha(xLinha, "")
            GetContFuncionarioImp.MoveFirst()

            While Not GetContFuncionarioImp.EOF

                xCdMatricula = GetContFuncionarioImp.FieldByName("CDMATRICULA").AsInteger
                xTotalGeral = GetContFuncionarioImp.FieldByName("TOTALGERAL").AsInteger
                xContainerContratos = GetContFuncionarioImp.FieldByName("CONTRATOS").AsObject
                With xContainerContratos
                    xExcedente = 0
                    xMeg = "Funcionário importado sem criticas."

                    ' Example: two contracts totalling 44 hours against a multiple limit of 40
                    ' give an excess of 4 and the limit message; one contract with 30 hours
                    ' against a single limit of 40 gives 0 and the default message.
                    If .Count > 1 Then
                        If xTotalGeral > xNrHorasVinculoMultiplo Then
                            xMeg = "Contrato(s) excedeu o limite configurado."
                            xExcedente = xTotalGeral - xNrHorasVinculoMultiplo
                        End If
                    Else
                        If .Count = 1 Then
                            If xTotalGeral > xNrhorasVinculoUnico Then
                                xMeg = "Contrato(s) excedeu o limite configurado."
                                xExcedente = xTotalGeral - xNrhorasVinculoUnico
                            End If
                        End If
                    End If

                    ' The contract numbers are listed for every registration, whether or not it
                    ' exceeded its limit.
                    xStrContratos = GetStringContrato(xContainerContratos)

                    supMontaLinha(xLinha, xCdMatricula, 6, "D", 4)
                    supMontaLinha(xLinha, xStrContratos, 3, "E", 13)
                    supMontaLinha(xLinha, xMeg, 48, "E", 26)
                    supMontaLinha(xLinha, xTotalGeral, 6, "D", 81)

                    ' The limit column mirrors the choice made above, so the printed limit is the
                    ' one the excess was computed from.
                    If .Count > 1 Then
                        supMontaLinha(xLinha, xNrHorasVinculoMultiplo, 6, "D", 94)
                    Else
                        supMontaLinha(xLinha, xNrhorasVinculoUnico, 6, "D", 94)
                    End If

                    supMontaLinha(xLinha, xExcedente, 6, "D", 108)

                    supImprimeLinha(xLinha, "")
                End With

                GetContFuncionarioImp.MoveNext()

            End While

        End If

    End Sub

    ''' <summary>
    ''' Prints each rejected registration with its name, then each contract and, beneath it, every
    ''' error message collected for it by ValidaMovimentos.
    ''' </summary>
    Private Sub ImprimeFuncNaoImportados()
        Dim xLinha As String
        Dim xCdMatricula As String
        Dim xNomeFuncionario As String
        Dim xstrSQL As String

        xLinha = ""
        xCdMatricula = ""
        xstrSQL = ""

        If GetContFuncionarioNaoImp.Count <> 0 Then
            xLinha = Space(132)
            supMontaLinha(xLinha, "Funcionários Não Importados", 132, "E", 1)
            supImprimeLinha(xLinha, "")
            supImprimeLinha(xLinha, "")
            GetContFuncionarioNaoImp.MoveFirst()

            While Not GetContFuncionarioNaoImp.EOF
                xCdMatricula = GetContFuncionarioNaoImp.FieldByName("CDMATRICULA").AsString
                xNomeFuncionario = GetContFuncionarioNaoImp.FieldByName("NOMEFUNC").AsString
                supMontaLinha(xLinha, "Matricula : " & xCdMatricula & " - " & xNomeFuncionario, 132, "E", 1)
                supImprimeLinha(xLinha, "")

                ' The CType gives the nested object a container type, so that With can reach EOF,
                ' FieldByName and MoveNext on it.
                With CType(GetContFuncionarioNaoImp.FieldByName("CONTRATOS").AsObject, clsContainer)

                    While Not .EOF
                        supMontaLinha(xLinha, "    Contrato : " & .FieldByName("SQCONTRATO").AsString, 132, "E", 1)
                        supImprimeLinha(xLinha, "")
                        supMontaLinha(xLinha, "        Mensagem de Erro", 132, "E", 1)
                        supImprimeLinha(xLinha, "")

                        With CType(.FieldByName("MENSAGENS").AsObject, clsContainer)

                            While Not .EOF
                                supMontaLinha(xLinha, .FieldByName("MENSAGEM").AsString, 60, "E", 9)
                                supImprimeLinha(xLinha, "")

                                .MoveNext()
                            End While

                        End With

                        .MoveNext()
                    End While
                End With

                GetContFuncionarioNaoImp.MoveNext()
            End While
        End If

    End Sub

    ''' <summary>
    ''' Prints the report in a fixed order (header, blank line, imported, not imported) and then
    ''' finalizes it, showing the hourglass cursor while it runs.
    ''' </summary>
    Private Sub Imprime()
        Dim xLinha As String
        xLinha = Space(132)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ImprimeCabecalhoGeral()
        supImprimeLinha(xLinha, "")
        ImprimeFuncImportados()
        ImprimeFuncNaoImportados()
        supFinalizaRelatorio(Nothing)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Entry point. It validates the parameters and movements first, then performs every write
    ''' between supBeginTrans and supCommitTrans, and prints the report only after the commit. Any
    ''' exception rolls back the transaction and replaces the message with a generic one.
    ''' </summary>
    Public Sub Importar()
        Dim xCdMatricula As Integer
        Dim xSqContrato As Short
        Dim xCdVerba As Integer
        Dim xDtMov As Date
        Dim xHorasAula As Integer
        Dim xclsContainerError As clsContainer
        Dim xMenError As String = ""

        Try
            ' Parameter checks run before ValidaMovimentos, so no movement is loaded when the
            ' configuration is incomplete.
            If Not EhValido(xMenError) Then
                possuiErros = True
                menssagemError = xMenError
                Exit Sub
            End If

            ValidaMovimentos()

            ' Counts every loaded movement of the month, accepted or rejected, so a month whose
            ' rows were all rejected still goes on to log them and print the report.
            If containerMovimentos.Count = 0 Then
                possuiErros = True
                menssagemError = "Não possui dados para serem importados."
                Exit Sub
            End If

            ' The transaction covers the history rows for rejected movements as well as all writes
            ' from GravaMovimentoFixo.
            supBeginTrans()
            containerMovimentos.MoveFirst()

            While Not containerMovimentos.EOF
                ' Accepted rows are only gathered into the tree here; the database writes for them
                ' happen later, in GravaMovimentoFixo.
                If containerMovimentos.FieldByName("INTEGRA").AsString = "S" Then
                    xCdMatricula = containerMovimentos.FieldByName("CD_MATRICULA").AsInteger
                    xSqContrato = containerMovimentos.FieldByName("SQ_CONTRATO").AsInteger
                    xHorasAula = containerMovimentos.FieldByName("VL_MOVIMENTO").AsInteger
                    xDtMov = containerMovimentos.FieldByName("DT_MOVIMENTO").AsDate
                    xCdVerba = containerMovimentos.FieldByName("CD_VERBA").AsInteger
                    AddFuncImportado(xCdMatricula, xSqContrato, xHorasAula, xCdVerba, xDtMov)
                Else
                    ' The error container is created once with the movement columns and then
                    ' cleared for each rejected row, so GravaLog always receives a single current
                    ' row.
                    If xclsContainerError Is Nothing Then
                        xclsContainerError = New clsContainer
                        xclsContainerError.LoadFieldsFromContainer(containerMovimentos)
                    Else
                        xclsContainerError.DeleteAll()
                    End If
                    xclsContainerError.Insert()
                    xclsContainerError.LoadRecordFromContainer(containerMovimentos)
                    GravaLog(xclsContainerError)
                End If

                containerMovimentos.MoveNext()
            End While

            ' Runs after the loop because it needs the complete tree, and because its lookups move
            ' the cursor of containerMovimentos, which this loop has finished using.
            GravaMovimentoFixo()
            supCommitTrans()


            ' And evaluates both sides, so both lazy containers exist after this test. When both
            ' trees are empty, nothing was accepted or rejected and the report is skipped.
            If GetContFuncionarioImp.Count = 0 And GetContFuncionarioNaoImp.Count = 0 Then
                possuiErros = True
                menssagemError = "Nenhum movimento foi importado"
                Exit Sub
            Else
                Imprime()
            End If

        Catch ex As Exception
            ' Undoes every write made since supBeginTrans; the cause of the exception is not kept
            ' in menssagemError.
            supRollback()
            menssagemError = "Erro ao executar a importação."
            possuiErros = True
        End Try
    End Sub

End Class

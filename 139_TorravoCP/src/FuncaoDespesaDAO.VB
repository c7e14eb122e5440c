Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports SULibrary

Public Class FuncaoDespesaDAO


    Public Function Insere(ByVal parFuncaoDespesa As FuncaoDespesaDTO) As Boolean
        On Error GoTo TrataErro
         
        Dim objContainerDB As clsContainerDB
        objContainerDB = New clsContainerDB

        objContainerDB.Inicializar("FUNCAO_DESPESA", enuBancoFinanceira.financeiro, TipoParametro.Filtro)
        objContainerDB.CamposChave = "CD_FUNCAO,ANO_INICIO_VIGENCIA"

        objContainerDB.Servico = enumContainerDBServico.Insert

        modSUSQL.supBeginTrans()

        objContainerDB.FieldByName("CD_FUNCAO").AsString = parFuncaoDespesa.CD_FUNCAO
        objContainerDB.FieldByName("DS_FUNCAO").AsString = parFuncaoDespesa.DS_FUNCAO
        objContainerDB.FieldByName("DT_ANO_CRIACAO").AsString = parFuncaoDespesa.DT_ANO_CRIACAO
        objContainerDB.FieldByName("DT_MES_CRIACAO").AsString = parFuncaoDespesa.DT_MES_CRIACAO
        objContainerDB.FieldByName("ANO_INICIO_VIGENCIA").AsString = parFuncaoDespesa.ANO_INICIO_VIGENCIA
        objContainerDB.FieldByName("ANO_FIM_VIGENCIA").AsString = parFuncaoDespesa.ANO_FIM_VIGENCIA
        objContainerDB.FieldByName("ID_SITUACAO").AsString = parFuncaoDespesa.ID_SITUACAO
        If objContainerDB.Executar Then
            modSUSQL.supCommitTrans()
            Insere = True
            Exit Function
        End If

TrataErro:
        If glbInTransacao Then
            modSUSQL.supRollback()
        End If
        Call Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function


    Public Function Altera(ByVal parFuncaoDespesa As FuncaoDespesaDTO) As Boolean
        On Error GoTo TrataErro
         
        Dim objContainerDB As clsContainerDB
        objContainerDB = New clsContainerDB

        objContainerDB.Inicializar("FUNCAO_DESPESA", enuBancoFinanceira.financeiro, TipoParametro.Filtro)
        objContainerDB.CamposChave = "CD_FUNCAO,ANO_INICIO_VIGENCIA"

        objContainerDB.Servico = enumContainerDBServico.Update

        modSUSQL.supBeginTrans()

        objContainerDB.FieldByName("CD_FUNCAO").AsString = parFuncaoDespesa.CD_FUNCAO
        objContainerDB.FieldByName("DS_FUNCAO").AsString = parFuncaoDespesa.DS_FUNCAO
        objContainerDB.FieldByName("DT_ANO_CRIACAO").AsString = parFuncaoDespesa.DT_ANO_CRIACAO
        objContainerDB.FieldByName("DT_MES_CRIACAO").AsString = parFuncaoDespesa.DT_MES_CRIACAO
        objContainerDB.FieldByName("ANO_INICIO_VIGENCIA").AsString = parFuncaoDespesa.ANO_INICIO_VIGENCIA
        objContainerDB.FieldByName("ANO_FIM_VIGENCIA").AsString = parFuncaoDespesa.ANO_FIM_VIGENCIA
        objContainerDB.FieldByName("ID_SITUACAO").AsString = parFuncaoDespesa.ID_SITUACAO
        If objContainerDB.Executar Then
            modSUSQL.supCommitTrans()
            Altera = True
            Exit Function
        End If

TrataErro:
        If glbInTransacao Then
            modSUSQL.supRollback()
        End If
        Call Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    Public Function Deleta(ByVal parFuncaoDespesa As FuncaoDespesaDTO) As Boolean
        On Error GoTo TrataErro
         
        Dim objContainerDB As clsContainerDB
        objContainerDB = New clsContainerDB

        objContainerDB.Inicializar("FUNCAO_DESPESA", enuBancoFinanceira.financeiro, TipoParametro.Filtro)
        objContainerDB.CamposChave = "CD_FUNCAO,ANO_INICIO_VIGENCIA"

        objContainerDB.Servico = enumContainerDBServico.Delete

        modSUSQL.supBeginTrans()

        objContainerDB.FieldByName("CD_FUNCAO").AsString = parFuncaoDespesa.CD_FUNCAO
        objContainerDB.FieldByName("ANO_INICIO_VIGENCIA").AsString = parFuncaoDespesa.ANO_INICIO_VIGENCIA
        If objContainerDB.Executar Then
            modSUSQL.supCommitTrans()
            Deleta = True
            Exit Function
        End If

TrataErro:
        If glbInTransacao Then
            modSUSQL.supRollback()
        End If
        Call Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    Public Function Busca(ByVal parCdFUncao As Integer) As DAORecordset
        Busca = Busca(parCdFUncao, 0)
    End Function

    Public Function Busca(ByVal parCdFUncao As Integer, ByVal parAnoInicioVigencia As Integer) As DAORecordset
        Dim strSql As String

        'Busca todas as vigências se o parâmetro ANO_INICIO_VIGENCIA não estiver preenchido.
        strSql = Me.SelectPadrao(parCdFUncao)
        If parAnoInicioVigencia <> 0 Then
            strSql = strSql & "  AND  ANO_INICIO_VIGENCIA = " & parAnoInicioVigencia
        End If

        strSql = strSql & " ORDER BY ANO_INICIO_VIGENCIA"


        Call supConsultaSQL(strSql, 0, glbDataBasePAODBC, Busca)
    End Function

    Public Function BuscaVigente(ByVal parCdFUncao As Integer, ByVal parAnoVigencia As Integer) As DAORecordset
        Dim strSql As String

        strSql = Me.SelectPadrao(parCdFUncao) & _
           "  AND  " & parAnoVigencia & " BETWEEN ANO_INICIO_VIGENCIA AND ANO_FIM_VIGENCIA"

        Call supConsultaSQL(strSql, 0, glbDataBasePAODBC, BuscaVigente)
    End Function

    Private Function SelectPadrao(ByVal parCdFUncao As Integer) As String

        Dim strSql As String

        strSql = " SELECT CD_FUNCAO, DS_FUNCAO, DT_ANO_CRIACAO, DT_MES_CRIACAO, ANO_INICIO_VIGENCIA, ANO_FIM_VIGENCIA, ID_SITUACAO " & _
                 "FROM   FUNCAO_DESPESA "

        SelectPadrao = strSql & _
                       "WHERE  CD_FUNCAO = " & parCdFUncao

    End Function

End Class

Public Class SubFuncaoDespesaDAO


    Public Function Insere(ByVal parSubFuncaoDespesa As SubFuncaoDespesaDTO) As Boolean
        On Error GoTo TrataErro
         
        Dim objContainerDB As clsContainerDB
        objContainerDB = New clsContainerDB

        objContainerDB.Inicializar("SUBFUNCAO_DESPESA", enuBancoFinanceira.financeiro, TipoParametro.Filtro)
        objContainerDB.CamposChave = "CD_SUBFUNCAO,ANO_INICIO_VIGENCIA"

        objContainerDB.Servico = enumContainerDBServico.Insert

        modSUSQL.supBeginTrans()

        objContainerDB.FieldByName("CD_SUBFUNCAO").AsString = parSubFuncaoDespesa.CD_SUBFUNCAO
        objContainerDB.FieldByName("DS_SUBFUNCAO").AsString = parSubFuncaoDespesa.DS_SUBFUNCAO
        objContainerDB.FieldByName("DT_ANO_CRIACAO").AsString = parSubFuncaoDespesa.DT_ANO_CRIACAO
        objContainerDB.FieldByName("DT_MES_CRIACAO").AsString = parSubFuncaoDespesa.DT_MES_CRIACAO
        objContainerDB.FieldByName("ANO_INICIO_VIGENCIA").AsString = parSubFuncaoDespesa.ANO_INICIO_VIGENCIA
        objContainerDB.FieldByName("ANO_FIM_VIGENCIA").AsString = parSubFuncaoDespesa.ANO_FIM_VIGENCIA
        objContainerDB.FieldByName("ID_SITUACAO").AsString = parSubFuncaoDespesa.ID_SITUACAO
        If objContainerDB.Executar Then
            modSUSQL.supCommitTrans()
            Insere = True
            Exit Function
        End If

TrataErro:
        If glbInTransacao Then
            modSUSQL.supRollback()
        End If
        Call Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function


    Public Function Altera(ByVal parSubFuncaoDespesa As SubFuncaoDespesaDTO) As Boolean
        On Error GoTo TrataErro

        Dim objContainerDB As clsContainerDB
        objContainerDB = New clsContainerDB

        objContainerDB.Inicializar("SUBFUNCAO_DESPESA", enuBancoFinanceira.financeiro, TipoParametro.Filtro)
        objContainerDB.CamposChave = "CD_SUBFUNCAO,ANO_INICIO_VIGENCIA"

        objContainerDB.Servico = enumContainerDBServico.Update

        modSUSQL.supBeginTrans()

        objContainerDB.FieldByName("CD_SUBFUNCAO").AsString = parSubFuncaoDespesa.CD_SUBFUNCAO
        objContainerDB.FieldByName("DS_SUBFUNCAO").AsString = parSubFuncaoDespesa.DS_SUBFUNCAO
        objContainerDB.FieldByName("DT_ANO_CRIACAO").AsString = parSubFuncaoDespesa.DT_ANO_CRIACAO
        objContainerDB.FieldByName("DT_MES_CRIACAO").AsString = parSubFuncaoDespesa.DT_MES_CRIACAO
        objContainerDB.FieldByName("ANO_INICIO_VIGENCIA").AsString = parSubFuncaoDespesa.ANO_INICIO_VIGENCIA
        objContainerDB.FieldByName("ANO_FIM_VIGENCIA").AsString = parSubFuncaoDespesa.ANO_FIM_VIGENCIA
        objContainerDB.FieldByName("ID_SITUACAO").AsString = parSubFuncaoDespesa.ID_SITUACAO
        If objContainerDB.Executar Then
            modSUSQL.supCommitTrans()
            Altera = True
            Exit Function
        End If

TrataErro:
        If glbInTransacao Then
            modSUSQL.supRollback()
        End If
        Call Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    Public Function Deleta(ByVal parSubFuncaoDespesa As SubFuncaoDespesaDTO) As Boolean
        On Error GoTo TrataErro
         
        Dim objContainerDB As clsContainerDB
        objContainerDB = New clsContainerDB

        objContainerDB.Inicializar("SUBFUNCAO_DESPESA", enuBancoFinanceira.financeiro, TipoParametro.Filtro)
        objContainerDB.CamposChave = "CD_SUBFUNCAO,ANO_INICIO_VIGENCIA"

        objContainerDB.Servico = enumContainerDBServico.Delete

        modSUSQL.supBeginTrans()

        objContainerDB.FieldByName("CD_SUBFUNCAO").AsString = parSubFuncaoDespesa.CD_SUBFUNCAO
        objContainerDB.FieldByName("ANO_INICIO_VIGENCIA").AsString = parSubFuncaoDespesa.ANO_INICIO_VIGENCIA
        If objContainerDB.Executar Then
            modSUSQL.supCommitTrans()
            Deleta = True
            Exit Function
        End If

TrataErro:
        If glbInTransacao Then
            modSUSQL.supRollback()
        End If
        Call Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    Public Function Busca(ByVal parCdFUncao As Integer) As DAORecordset
        Busca = Busca(parCdFUncao, 0)
    End Function

    Public Function Busca(ByVal parCdFUncao As Integer, ByVal parAnoInicioVigencia As Integer) As DAORecordset
        Dim strSql As String

        'Busca todas as vigências se o parâmetro ANO_INICIO_VIGENCIA não estiver preenchido.
        strSql = Me.SelectPadrao(parCdFUncao)
        If parAnoInicioVigencia <> 0 Then
            strSql = strSql & "  AND  ANO_INICIO_VIGENCIA = " & parAnoInicioVigencia
        End If

        strSql = strSql & " ORDER BY ANO_INICIO_VIGENCIA"

        Call supConsultaSQL(strSql, 0, glbDataBasePAODBC, Busca)
    End Function

    Public Function BuscaVigente(ByVal parCdFUncao As Integer, ByVal parAnoVigencia As Integer) As DAORecordset
        Dim strSql As String

        strSql = Me.SelectPadrao(parCdFUncao) & _
           "  AND  " & parAnoVigencia & " BETWEEN ANO_INICIO_VIGENCIA AND ANO_FIM_VIGENCIA"

        Call supConsultaSQL(strSql, 0, glbDataBasePAODBC, BuscaVigente)
    End Function

    Private Function SelectPadrao(ByVal parCdFUncao As Integer) As String

        Dim strSql As String

        strSql = " SELECT CD_SUBFUNCAO, DS_SUBFUNCAO, DT_ANO_CRIACAO, DT_MES_CRIACAO, ANO_INICIO_VIGENCIA, ANO_FIM_VIGENCIA, ID_SITUACAO " & _
                 "FROM   SUBFUNCAO_DESPESA "

        SelectPadrao = strSql & _
                       "WHERE  CD_SUBFUNCAO = " & parCdFUncao

    End Function

End Class


Public Class FuncaoDespesaDTO
  Public CD_FUNCAO As Int32
  Public DS_FUNCAO As String
  Public DT_ANO_CRIACAO As Int32
  Public DT_MES_CRIACAO As Int32
  Public ANO_INICIO_VIGENCIA As Int32
  Public ANO_FIM_VIGENCIA As Int32
  Public ID_SITUACAO As Int32
End Class


Public Class SubFuncaoDespesaDTO
  Public CD_SUBFUNCAO As Int32
  Public DS_SUBFUNCAO As String
  Public DT_ANO_CRIACAO As Int32
  Public DT_MES_CRIACAO As Int32
  Public ANO_INICIO_VIGENCIA As Int32
  Public ANO_FIM_VIGENCIA As Int32
  Public ID_SITUACAO As Int32
End Class

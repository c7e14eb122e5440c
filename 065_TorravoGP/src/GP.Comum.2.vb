' Two payroll helpers live here. clsGPLIB looks up a salary band by structure, group and sequence,
' optionally as of a reference date, and formats it: ProcuraSalarioFaixa returns an "@"-joined
' string of structure code, band code, description and value, MontaFaixa splits that string, and
' EditaFaixaSalarial applies the structure's mask to the band code. Its queries run against the
' database given to DataBaseEmpresa, and results are read through the shared glbSnapShot
' recordset. clsGrupoFaltAfastEv loads one absence/leave group into glfDados, with its items and
' day ranges held as child containers in object fields. It also deletes the group from three
' tables and collects, in glfTabelasIntegridade, a message for each of five other tables that
' still refers to the group.
Imports VBLibrary
Imports SULibrary

Public Class clsGPLIB
    ''' <summary>
    ''' Company database used by every query in clsGPLIB. It can only be assigned through
    ''' DataBaseEmpresa, and it stays Nothing until that happens.
    ''' </summary>
    Private glfdDataBaseEmresaOBC As DAODatabase


    Public WriteOnly Property DataBaseEmpresa() As DAODatabase
        Set(value As DAODatabase)
            glfdDataBaseEmresaOBC = value
        End Set
    End Property

    ''' <summary>
    ''' Reads the SalarioEstrutura row for the structure and formats the band code with that row's
    ''' dsMascara through supEditaMascara. Only the first row returned is used, and the result stays
    ''' "" when no row matches or the recordset check fails.
    ''' </summary>
    Function EditaFaixaSalarial(ByVal PEstruturaSalarial As Int16, ByVal PFaixaSalarial As String) As String
        Dim lcRetorno As String
        lcRetorno = ""
        glbSQL = "SELECT * " & _
        "FROM SalarioEstrutura where cdEstruturaSalarial = " & PEstruturaSalarial

        ' The rows are read from the global glbSnapShot that the helper fills, and it is closed
        ' only inside this branch.
        If (Not supCreateRecordset(glbSQL, 0, Nothing, glfdDataBaseEmresaOBC, tnpRecordsetTypeSnapshot, glbPlataforma)) = 0 Then

            If Not glbSnapShot.EOF Then

                lcRetorno = supEditaMascara(PFaixaSalarial, glbSnapShot("dsMascara").Value)

            End If

            glbSnapShot.Close()
        End If
        EditaFaixaSalarial = lcRetorno
    End Function
    ''' <summary>
    ''' Builds the display text for a band. PinDescricao adds the description, parSemValor drops the
    ''' value when the description is shown, and parDataReferencia is passed through so that the
    ''' historical version valid on that date is chosen.
    ''' </summary>
    Function MontaFaixa(ByVal PcdEstruturaSalarial As Int16, _
                         ByVal PGrupoFaixaSalarial As Int16, _
                         ByVal PSequenciaFaixa As Int16, _
                         Optional ByVal PinDescricao As Int16 = 0, _
                         Optional ByVal parSemValor As Boolean = False, _
                         Optional ByVal parDataReferencia As String = "") As String
        Dim lcDadosFaixaSalarial As String
        Dim lnCdEstrutura As Int16
        Dim lcFaixaSalarial As String
        Dim lcValor As String

        lcDadosFaixaSalarial = ProcuraSalarioFaixa(PcdEstruturaSalarial, PGrupoFaixaSalarial, PSequenciaFaixa, parDataReferencia)
        lcFaixaSalarial = ""
        lcValor = ""

        ' ProcuraSalarioFaixa leaves its result as Nothing when its query fails, and Nothing
        ' compares equal to "" here, so that case also returns "".
        If lcDadosFaixaSalarial = "" Then
            MontaFaixa = ""
        Else
            lnCdEstrutura = CShort(Mid(lcDadosFaixaSalarial, 1, InStr(lcDadosFaixaSalarial, "@") - 1))
            lcDadosFaixaSalarial = Mid(lcDadosFaixaSalarial, InStr(lcDadosFaixaSalarial, "@") + 1)
            lcFaixaSalarial = Mid(lcDadosFaixaSalarial, 1, InStr(lcDadosFaixaSalarial, "@") - 1)
            lcDadosFaixaSalarial = Mid(lcDadosFaixaSalarial, InStr(lcDadosFaixaSalarial, "@") + 1)
            lcValor = Mid(lcDadosFaixaSalarial, InStr(lcDadosFaixaSalarial, "@") + 1)
            lcDadosFaixaSalarial = Mid(lcDadosFaixaSalarial, 1, InStr(lcDadosFaixaSalarial, "@") - 1)

            ' PinDescricao is an Int16 used as a condition, so any nonzero value includes the
            ' description. With 1 and parSemValor False, the example yields the masked "0102",
            ' then " - Analista - ", then the value formatted with 2 decimals.
            If PinDescricao Then
                If parSemValor Then
                    MontaFaixa = EditaFaixaSalarial(lnCdEstrutura, lcFaixaSalarial) & " - " & lcDadosFaixaSalarial
                Else
                MontaFaixa = EditaFaixaSalarial(lnCdEstrutura, lcFaixaSalarial) & " - " & lcDadosFaixaSalarial & " - " & funFormataValor(lcValor, 2)
                End If
            Else
                MontaFaixa = EditaFaixaSalarial(lnCdEstrutura, lcFaixaSalarial)
            End If
        End If
    End Function
    ''' <summary>
    ''' Without a date, reads the current SalarioFaixa row. With a date, it unions the current row
    ''' and the history rows and picks the single row that applies on that date. The result is
    ''' "@"-joined, and TrataFaixaSalarialVazia is the fallback when nothing is found.
    ''' </summary>
    Function ProcuraSalarioFaixa(ByVal PcdEstruturaSalarial As Int16, _
                             ByVal PGrupoFaixaSalarial As Int16, _
                             ByVal PSequenciaFaixa As Int16, _
                             Optional ByVal PDataReferencia As String = "") As String
        Dim lcString As String
        Dim lcRetorno As String
        lcString = ""
        lcRetorno = ""

        If PDataReferencia = "" Then

            lcString = "Select SalarioFaixa.* FROM SalarioFaixa "
            lcString = lcString & " Where cdEstruturaSalarial = " & PcdEstruturaSalarial
            lcString = lcString & " and cdGrupoFaixaSalarial = " & PGrupoFaixaSalarial
            lcString = lcString & " and nrSequenciaFaixa = " & PSequenciaFaixa
        Else
            lcString = "Select top 1 * From"
            lcString = lcString & " ("
            ' The current row is dated by the empresa table's dtFolha and gets priority 2, so on
            ' an equal date the history row (priority 1) sorts first.
            lcString = lcString & " Select 2 as inPrioridade, (Select dtFolha from empresa) AS dtReferencia, cdEstruturaSalarial, cdFaixaSalarial, dsFaixaSalarial, vlFaixaSalarial"
            lcString = lcString & " From SalarioFaixa"
            lcString = lcString & " Where cdEstruturaSalarial = " & PcdEstruturaSalarial
            lcString = lcString & " and cdGrupoFaixaSalarial = " & PGrupoFaixaSalarial
            lcString = lcString & " and nrSequenciaFaixa = " & PSequenciaFaixa
            lcString = lcString & " Union"
            lcString = lcString & " Select 1 as inPrioridade, dtReferencia, cdEstruturaSalarial, cdFaixaSalarial, dsFaixaSalarial, vlFaixaSalarial"
            lcString = lcString & " From SALARIOFAIXA_HISTORICO"
            lcString = lcString & " Where cdEstruturaSalarial = " & PcdEstruturaSalarial
            lcString = lcString & " and cdGrupoFaixaSalarial = " & PGrupoFaixaSalarial
            lcString = lcString & " and nrSequenciaFaixa = " & PSequenciaFaixa
            ' The reference date is written as a #-delimited month/day/year literal. This inner
            ' filter limits the history rows; the outer filter on the next lines also drops the
            ' current row when dtFolha is after the reference date.
            lcString = lcString & " and dtreferencia <= #" & VB6Methods.Format6(PDataReferencia, "mm/dd/yyyy", 0, 0) & "#"
            lcString = lcString & " ) as query"
            lcString = lcString & " Where dtreferencia <= #" & VB6Methods.Format6(PDataReferencia, "mm/dd/yyyy", 0, 0) & "#"
            ' Newest date first, then priority, and TOP 1 keeps the first row. For example, with
            ' reference 15/03, history rows dated 01/01 and 01/03, and dtFolha 01/04, the current
            ' row is excluded and the 01/03 history row wins.
            lcString = lcString & " order by dtreferencia desc, inPrioridade"
        End If

        ' On query failure the mouse pointer is reset and the function returns Nothing without
        ' trying the fallback.
        If Not supConsultaSQL(lcString, 0, glfdDataBaseEmresaOBC, glbSnapShot) Then
            VB6Methods.Screen6.MousePointer = 0
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            lcRetorno = glbSnapShot("cdEstruturaSalarial").Value & _
                         "@" & _
                         glbSnapShot("cdFaixaSalarial").Value & _
                         "@" & _
                         Trim(glbSnapShot("dsFaixaSalarial").Value) & _
                         "@" & _
                         glbSnapShot("vlFaixaSalarial").Value
        End If
        'Trava caso a SalarioFaixa não possua registro para a data de referência
        If lcRetorno = String.Empty Then
            ' Reached when no row qualifies, for example when the reference date is earlier than
            ' both dtFolha and every history date. The lookup is then retried without any date.
            lcRetorno = TrataFaixaSalarialVazia(PcdEstruturaSalarial, PGrupoFaixaSalarial, PSequenciaFaixa)
        End If
        ' Closes glbSnapShot whether the result came from the main query or from the fallback,
        ' which leaves the recordset open when it finds a row.
        glbSnapShot.Close()
        ProcuraSalarioFaixa = lcRetorno
    End Function

    ''' <summary>
    ''' Date-free fallback that reads only SALARIOFAIXA_HISTORICO for the band. It groups rows by
    ''' structure, band code, description and value, with the earliest date per group, and returns
    ''' the first row in the same "@" layout. lcRetorno stays Nothing when the query fails or
    ''' returns no rows.
    ''' </summary>
    Public Function TrataFaixaSalarialVazia(ByVal PcdEstruturaSalarial As Int16, _
                         ByVal PGrupoFaixaSalarial As Int16, _
                         ByVal PSequenciaFaixa As Int16) As String
        Dim lcRetorno As String
        If supConsultaSQL(String.Format("SELECT TOP 1 1 As inPrioridade, 
                          MIN(dtReferencia) AS dtReferencia,
                          cdEstruturaSalarial,
                          cdFaixaSalarial,
                          dsFaixaSalarial,
                          vlFaixaSalarial
                          FROM SALARIOFAIXA_HISTORICO
                            WHERE cdEstruturaSalarial = {0}
                            AND cdGrupoFaixaSalarial = {1}
                            AND nrSequenciaFaixa = {2}
                          GROUP BY 
                            cdEstruturaSalarial,
                            cdFaixaSalarial,
                            dsFaixaSalarial,
                            vlFaixaSalarial", PcdEstruturaSalarial, PGrupoFaixaSalarial, PSequenciaFaixa), 0, glfdDataBaseEmresaOBC, glbSnapShot) = False Then
            ' On failure the pointer is reset and the result is left as Nothing.
            VB6Methods.Screen6.MousePointer = 0
        ElseIf Not glbSnapShot.EOF Then
            lcRetorno = glbSnapShot("cdEstruturaSalarial").Value &
                         "@" &
                         glbSnapShot("cdFaixaSalarial").Value &
                         "@" &
                         Trim(glbSnapShot("dsFaixaSalarial").Value) &
                         "@" &
                         glbSnapShot("vlFaixaSalarial").Value
        Else
            ' The recordset is closed here only when it is empty. When a row is found it stays
            ' open, and ProcuraSalarioFaixa closes it afterwards.
            glbSnapShot.Close()
        End If
        Return lcRetorno
    End Function
End Class

#Region "Grupo de Falta e Afastamento (clsGrupoFaltAfastEv)"
''' <summary>
''' Holds one absence/leave group. The GRUPOFALTAAFAST row sits in glfDados, and its item and
''' day-range rows sit in clsContainer objects stored in glfDados fields named by CONTAINER_ITENS
''' and CONTAINER_FAIXAS.
''' </summary>
Public Class clsGrupoFaltAfastEv
    ''' <summary>
    ''' Item types that dsMascaraEdicao maps to an edit mask.
    ''' </summary>
    Friend Enum enumTipoItem
        enuTipoItem_Falta = 1
        enuTipoItem_Afastamento = 2
        enuTipoItem_Evento = 3
    End Enum

    ''' <summary>
    ''' Created in the constructor, so it exists before Carrega. Carrega refills it and replaces the
    ''' two child containers.
    ''' </summary>
    Private glfDados As SULibrary.clsContainer
    ''' <summary>
    ''' Created on the first integrity check and cleared on later ones. It remains Nothing, and so
    ''' does TabelasIntegridade, until VerificaExclusaoIntegridade has run.
    ''' </summary>
    Private glfTabelasIntegridade As clsContainer

    ''' <summary>
    ''' Field names under which glfDados stores the child containers, also exposed through con_itens
    ''' and con_faixas.
    ''' </summary>
    Private Const CONTAINER_ITENS As String = "con_itens"
    Private Const CONTAINER_FAIXAS As String = "con_faixas"

    ''' <summary>
    ''' Masks returned by the default property dsMascaraEdicao for each item type.
    ''' </summary>
    Private Const MASCARA_MOTIVO_FALTA As String = "##"
    Private Const MASCARA_MOTIVO_AFASTAMENTO As String = "##"
    Private Const MASCARA_EVENTO As String = "####"

#Region "** Métodos relativos à interface **"
    ''' <summary>
    ''' Loads the header, then the items, then the day ranges, and stops at the first load that
    ''' fails, returning False. An exception shows the translated error and also returns False.
    ''' </summary>
    Public Function Carrega(ByVal parcdGrupo As Int16) As Boolean

        Dim lcCondicao As String = ""

        Try

            lcCondicao = "SELECT * FROM GRUPOFALTAAFAST WHERE cdGrupo = " & parcdGrupo

            If Not glfDados.LoadFromSQL(lcCondicao, glbDatabaseEmpresaODBC, 0, False) Then Exit Function

            If Not zzzCarregaItens(parcdGrupo) Then Exit Function

            If Not zzzCarregaFaixas(parcdGrupo) Then Exit Function

            Return True

        Catch Excecao As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Deletes the group whose cdGrupo is in glfDados, so Carrega must have run first. The header,
    ''' items and day rows are deleted in that order. A failure sets parMensagem and returns False,
    ''' and deletes already done are not reversed by this method.
    ''' </summary>
    Public Function Exclui(ByRef parMensagem As String) As Boolean
        Try
            If Not supCreateRecordset("Delete From GRUPOFALTAAFAST where CdGrupo = " & glfDados.Fields("cdGrupo").AsString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tnpRecordsetTypeExecSQL, glbPlataforma) Then
                parMensagem = "Erro ao remover registro da tabela GRUPOFALTAAFAST."
                Exit Function
            End If

            If Not supCreateRecordset("Delete From GRUPOFALTAAFASTITEM where CdGrupo = " & glfDados.Fields("cdGrupo").AsString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tnpRecordsetTypeExecSQL, glbPlataforma) Then
                parMensagem = "Erro ao remover registro da tabela GRUPOFALTAAFASTITEM."
                Exit Function
            End If

            If Not supCreateRecordset("Delete From GRUPOFALTAAFASTITEMDIA where CdGrupo = " & glfDados.Fields("cdGrupo").AsString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tnpRecordsetTypeExecSQL, glbPlataforma) Then
                parMensagem = "Erro ao remover registro da tabela GRUPOFALTAAFASTITEMDIA."
                Exit Function
            End If

            Return True

        Catch Excecao As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

    Public Function Grava(ByVal parMensagem As String) As Boolean

    End Function

    ''' <summary>
    ''' Returns True only when every check query ran and no table refers to the group. Otherwise it
    ''' returns False, and when references exist parMensagem holds one message per referencing
    ''' table, each ending in vbCr. For example, a group used in Férias and 14º Salário gives two
    ''' lines and False.
    ''' </summary>
    Public Function VerificaExclusaoIntegridade(ByVal parcdGrupo As Int16, Optional ByRef parMensagem As String = "") As Boolean

        Try

            If zzzCarregaTabelasIntegridade(parcdGrupo) Then

                ' The message is cleared only after the checks have loaded. When they fail, the
                ' caller's parMensagem is returned unchanged.
                parMensagem = ""

                If glfTabelasIntegridade.Count > 0 Then

                    ' Messages are built only when IsMissing6 reports the argument as passed.
                    If Not VB6VariantMethods.IsMissing6(parMensagem) Then

                        glfTabelasIntegridade.MoveFirst()

                        Do While glfTabelasIntegridade.EOF = False

                            parMensagem = parMensagem & glfTabelasIntegridade.Fields("dsMensagem").AsString & vbCr
                            glfTabelasIntegridade.MoveNext()

                        Loop

                    End If

                Else

                    Return True
                End If

            End If
        Catch Excecao As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function
#End Region

#Region "** Métodos Relativos as Class-level variables **"
    ''' <summary>
    ''' Replaces the day-range child container with an empty one and loads the group's
    ''' GRUPOFALTAAFASTITEMDIA rows ordered by nrSequencia. It positions on the first row when there
    ''' is one, and returns True only when the load succeeded.
    ''' </summary>
    Private Function zzzCarregaFaixas(ByVal parcdGrupo As Int16) As Boolean

        Dim glfTabela As clsContainer
        Dim lcCondicao As String = ""

        zzzCarregaFaixas = False

        Try

            ' Resetting the container first means a reload does not append to rows from an earlier
            ' Carrega.
            zzzInicializaContainerAuxiliar(CONTAINER_FAIXAS)

            glfTabela = glfDados.Fields(CONTAINER_FAIXAS).AsObject

            lcCondicao = "SELECT * FROM GRUPOFALTAAFASTITEMDIA WHERE cdgrupo = " & parcdGrupo & "ORDER BY nrSequencia"

            If glfTabela.LoadFromSQL(lcCondicao, glbDatabaseEmpresaODBC, 0, False) Then

                If glfTabela.Count > 0 Then glfTabela.MoveFirst()

                zzzCarregaFaixas = True

            End If

            glfTabela = Nothing

        Catch Excecao As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as zzzCarregaFaixas for GRUPOFALTAAFASTITEM, ordered by type, item and interval
    ''' so that each item's intervals are adjacent.
    ''' </summary>
    Private Function zzzCarregaItens(ByVal parcdGrupo As Int16) As Boolean

        Dim glfTabela As clsContainer
        Dim lcCondicao As String = ""

        zzzCarregaItens = False

        Try

            zzzInicializaContainerAuxiliar(CONTAINER_ITENS)

            glfTabela = glfDados.Fields(CONTAINER_ITENS).AsObject

            lcCondicao = "SELECT * FROM GRUPOFALTAAFASTITEM WHERE cdgrupo = " & parcdGrupo & "ORDER BY tpItem, cdItem, sqIntervalo"

            If glfTabela.LoadFromSQL(lcCondicao, glbDatabaseEmpresaODBC, 0, False) Then

                If glfTabela.Count > 0 Then glfTabela.MoveFirst()

                zzzCarregaItens = True

            End If

            glfTabela = Nothing

        Catch Excecao As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

    ''' <summary>
    ''' Called from the constructor, which gives glfDados a container before any load or delete uses
    ''' it.
    ''' </summary>
    Private Sub zzzInicializaClasses()

        glfDados = New SULibrary.clsContainer

    End Sub

    ''' <summary>
    ''' Runs five reference checks in a fixed chain: vacation setup, undue-payment restitution
    ''' types, time bands, 14th salary, and 13th-salary installation. Each check runs only if the
    ''' previous load succeeded, and each table found adds one row with nmTabela and dsMensagem. It
    ''' returns True only when all five loads succeed; otherwise it returns False with the rows
    ''' found so far.
    ''' </summary>
    Private Function zzzCarregaTabelasIntegridade(ByVal parcdGrupo As Int16) As Boolean

        Dim lcCondicao As String = ""
        Dim lcmpTemp As New SULibrary.clsContainer

        ' The result container is built on first use and emptied on later calls, so messages from
        ' an earlier group never remain.
        If glfTabelasIntegridade Is Nothing Then

            glfTabelasIntegridade = New SULibrary.clsContainer

            With glfTabelasIntegridade
                .AddField("nmTabela", tnpString200)
                .AddField("dsMensagem", tnpString200)

            End With

        Else

            glfTabelasIntegridade.DeleteAll()

        End If

        ' Verifica uso em férias.
        lcCondicao = "SELECT TOP 1 "
        ' The vacation check unions the group codes of both vacation group tables, so a use in
        ' either one counts.
        lcCondicao = lcCondicao & "  CDGRUPO"
        lcCondicao = lcCondicao & " FROM"
        lcCondicao = lcCondicao & "  ( SELECT"
        lcCondicao = lcCondicao & "     CDGRUPO"
        lcCondicao = lcCondicao & "    FROM"
        lcCondicao = lcCondicao & "     INSTALACAOFERIASGRUPOAFAST"
        lcCondicao = lcCondicao & "    UNION"
        lcCondicao = lcCondicao & "    SELECT"
        lcCondicao = lcCondicao & "     CDGRUPO"
        lcCondicao = lcCondicao & "    FROM"
        lcCondicao = lcCondicao & "     INSTALACAOFERIASGRUPOFALTAS ) AS TABFERIAS"
        lcCondicao = lcCondicao & " WHERE  CDGRUPO = " & parcdGrupo
        If lcmpTemp.LoadFromSQL(lcCondicao, glbDatabaseEmpresaODBC, 0, False) Then

            If lcmpTemp.Count > 0 Then

                With glfTabelasIntegridade

                    .Insert()

                    .FieldByName("nmTabela").AsString = "Férias"
                    .FieldByName("dsMensagem").AsString = "Este Grupo está sendo usado na Parametrização das Férias."

                End With

            End If
            ' lcmpTemp is reused for every check and emptied before the next query loads into it.
            lcmpTemp.DeleteAll()

            ' The restitution table names its group column differently, and the alias keeps the
            ' same result column name as the other checks.
            lcCondicao = "SELECT TOP 1 "
            lcCondicao = lcCondicao & "  CD_GRUPO_FALTAS_AFASTAMENTOS AS CDGRUPO"
            lcCondicao = lcCondicao & " FROM"
            lcCondicao = lcCondicao & "  TIPO_RESTITUICAO_PGTO_IND"
            lcCondicao = lcCondicao & " WHERE  CD_GRUPO_FALTAS_AFASTAMENTOS  = " & parcdGrupo

            If lcmpTemp.LoadFromSQL(lcCondicao, glbDatabaseEmpresaODBC, 0, False) Then

                If lcmpTemp.Count > 0 Then

                    With glfTabelasIntegridade

                        .Insert()

                        .FieldByName("nmTabela").AsString = "Tipo de Restituição de Pagamento Indevido"
                        .FieldByName("dsMensagem").AsString = "Este Grupo está sendo usado no Tipo de Restituição de Pagamento Indevido."

                    End With

                End If

                lcmpTemp.DeleteAll()

                ' Time-band check on FaixaTempoGrupoFXA.
                lcCondicao = "SELECT TOP 1 "
                lcCondicao = lcCondicao & "  cdgrupo"
                lcCondicao = lcCondicao & " FROM"
                lcCondicao = lcCondicao & "  FaixaTempoGrupoFXA"
                lcCondicao = lcCondicao & " WHERE  cdgrupo  = " & parcdGrupo

                If lcmpTemp.LoadFromSQL(lcCondicao, glbDatabaseEmpresaODBC, 0, False) Then

                    If lcmpTemp.Count > 0 Then

                        With glfTabelasIntegridade

                            .Insert()

                            .FieldByName("nmTabela").AsString = "Tempo de Serviço"
                            .FieldByName("dsMensagem").AsString = "Este Grupo está sendo usado na Parametrização da Faixa de Tempo."

                        End With

                    End If

                    lcmpTemp.DeleteAll()

                    ' 14th-salary check on GRUPO_FALTAS_AFAST_14SAL.
                    lcCondicao = "SELECT TOP 1 "
                    lcCondicao = lcCondicao & "  CD_GRUPO"
                    lcCondicao = lcCondicao & " FROM"
                    lcCondicao = lcCondicao & "  GRUPO_FALTAS_AFAST_14SAL"
                    lcCondicao = lcCondicao & " WHERE  CD_GRUPO  = " & parcdGrupo

                    If lcmpTemp.LoadFromSQL(lcCondicao, glbDatabaseEmpresaODBC, 0, False) Then

                        If lcmpTemp.Count > 0 Then

                            With glfTabelasIntegridade

                                .Insert()

                                .FieldByName("nmTabela").AsString = "14º Salário"
                                .FieldByName("dsMensagem").AsString = "Este Grupo está sendo usado na Parametrização do 14º Salário."

                            End With

                        End If

                        lcmpTemp.DeleteAll()

                        ' 13th-salary check, matching the group against the deduction group
                        ' configured in Instalacao13Salario.
                        lcCondicao = "SELECT TOP 1 "
                        lcCondicao = lcCondicao & "  cdGrupoFaltaAfastDeducao13S"
                        lcCondicao = lcCondicao & " FROM"
                        lcCondicao = lcCondicao & "  Instalacao13Salario"
                        lcCondicao = lcCondicao & " WHERE  cdGrupoFaltaAfastDeducao13S  = " & parcdGrupo

                        If lcmpTemp.LoadFromSQL(lcCondicao, glbDatabaseEmpresaODBC, 0, False) Then

                            If lcmpTemp.Count > 0 Then

                                With glfTabelasIntegridade

                                    .Insert()

                                    .FieldByName("nmTabela").AsString = "Instalação do Décimo Terceiro Salário"
                                    .FieldByName("dsMensagem").AsString = "Este Grupo está sendo usado na Instalação do Décimo Terceiro Salário."

                                End With

                            End If

                            lcmpTemp.DeleteAll()

                            ' The only True exit: it is reached when all five loads succeeded,
                            ' whether or not any references were found.
                            Return True
                        End If
                    End If
                End If
            End If
        End If

                ' Reached only when one of the loads failed, so the function returns False.
                lcmpTemp = Nothing

    End Function

    ''' <summary>
    ''' Ensures that glfDados has an object field with the given name, creating it when absent, and
    ''' then stores a new empty clsContainer in it. Any previous child container is dropped.
    ''' </summary>
    Private Function zzzInicializaContainerAuxiliar(ByVal parNmContainer As String) As Boolean
        Try

            If Not glfDados.FieldExists(parNmContainer) Then
                glfDados.AddField(parNmContainer, tnpObject)
            Else
                glfDados.Fields(parNmContainer).AsObject = Nothing
            End If

            'Cria como objeto, pois não é preenchida notação de container
            glfDados.Fields(parNmContainer).AsObject = New clsContainer

        Catch Excecao As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function
#End Region

#Region "** Métodos Class_ **"
    Private Sub Class_Initialize_VB6()
        Call zzzInicializaClasses()
    End Sub

    ''' <summary>
    ''' The constructor runs Class_Initialize_VB6, which creates glfDados before any other member is
    ''' used.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Exposes the child-container field names so callers can use the same names as the class.
    ''' </summary>
    Public ReadOnly Property con_faixas As String
        Get
            Return CONTAINER_FAIXAS
        End Get
    End Property

    Public ReadOnly Property con_itens As String
        Get
            Return CONTAINER_ITENS
        End Get
    End Property

    ''' <summary>
    ''' Default property that maps a type code to its edit mask. For example, 3 (Evento) gives
    ''' "####", while 1 and 2 give "##". Any other value gives "".
    ''' </summary>
    Default Public ReadOnly Property dsMascaraEdicao(ByVal parTipoItem As Byte) As String
        Get
            Select Case parTipoItem
                Case enumTipoItem.enuTipoItem_Falta : Return MASCARA_MOTIVO_FALTA
                Case enumTipoItem.enuTipoItem_Afastamento : Return MASCARA_MOTIVO_AFASTAMENTO
                Case enumTipoItem.enuTipoItem_Evento : Return MASCARA_EVENTO
                Case Else : Return ""
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Returns the rows from the last VerificaExclusaoIntegridade call, or Nothing before the first
    ''' call.
    ''' </summary>
    Public ReadOnly Property TabelasIntegridade() As SULibrary.clsContainer
        Get
            Try
                Return glfTabelasIntegridade
            Catch Excecao As Exception
                Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            End Try
        End Get

    End Property


#End Region
End Class
#End Region

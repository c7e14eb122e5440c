' Lookup and update helpers for HR and payroll records. Each routine builds an SQL string, opens
' it with supCreateRecordset against the company database (the GPG variants use glbDatabase
' instead), and returns one field, a count, or a few ByRef values. Most of them build the text in
' the shared glbSQL variable, so calling any of them overwrites a caller's pending glbSQL.
' Routines that pass no recordset argument read their result through the shared glbSnapShot and
' close it themselves; the others use a local rs. Numeric keys go through Val, so blank or
' non-numeric text becomes 0, and dates are written as #mm/dd/yyyy# literals.
Option Strict Off
Option Explicit On

Imports DAO
Imports eSocial
Imports SULibrary
Imports VBLibrary

Partial Module modGPLIB

    ''' <summary>
    ''' Flags for update (inAtualiza = -1) every organogram that has a level bound to the given
    ''' table. Both sides of the name comparison are upper-cased, and single quotes are doubled so a
    ''' name containing a quote stays inside the literal.
    ''' </summary>
    Public Sub AtualizaOrganogramaQuebra(PTabela As String)

        glbSQL = "Update Organograma"
        glbSQL = glbSQL & " set inAtualiza = -1"
        glbSQL = glbSQL & " where cdOrganograma in (Select cdOrganograma from Nivel"
        glbSQL = glbSQL & "       where ucase(nmTabela) ='" & UCase(Replace(PTabela, "'", "''")) & "')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Returns -1 unless the query opens and finds no row, in which case it returns 0. So 0 means
    ''' no salary range exists for the structure and group, and -1 means one exists or the query did
    ''' not open. When pCargo is 0 or less, the check uses the generic SalarioFaixa table instead of
    ''' the cargo-specific one.
    ''' </summary>
    Public Function BuscaCargoSalarioEstGrupo(pCargo As Object, PEstrutura As String, PGrupoFaixaSalarial As String) As Short

        BuscaCargoSalarioEstGrupo = -1

        If pCargo > 0 Then

            glbSQL = "Select * FROM CargoSalarioFaixa "
            glbSQL = glbSQL & " Where cdCargo = " & Val(pCargo)
            glbSQL = glbSQL & " and cdEstruturaSalarial = " & Val(PEstrutura)
            glbSQL = glbSQL & " and cdGrupoFaixaSalarial = " & Val(PGrupoFaixaSalarial)
        Else
            glbSQL = "Select * From SalarioFaixa"
            glbSQL = glbSQL & " Where cdEstruturaSalarial = " & Val(PEstrutura)
            glbSQL = glbSQL & " and cdGrupoFaixaSalarial = " & Val(PGrupoFaixaSalarial)
        End If

        ' The branch runs only when the call returns -1 (True), since Not of any other value is
        ' nonzero.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbREADONLY, glbPlataforma)) = 0 Then
            If glbSnapShot.EOF = True Then BuscaCargoSalarioEstGrupo = 0
            Call glbSnapShot.Close()
        End If

    End Function

    ''' <summary>
    ''' Counts forward working days on a scale calendar. Rows with cdMatricula 0 hold the calendar,
    ''' the scale code is matched against sqContrato, and the branch code is matched against
    ''' tpCalendario. Only days of type T or C that are not holidays count. With pNrDias "3", the
    ''' query keeps the first three qualifying days from the start date on, and MoveLast lands on
    ''' the third, whose date is returned. If fewer rows exist, the last one found is returned.
    ''' </summary>
    Public Function BuscaDataFimFalta(PDtInicio As String, pNrDias As String, PcdFilial As String, PcdEscala As String, PnrSequencia As String) As String

        BuscaDataFimFalta = PDtInicio

        ' Val returns a Double, and with Option Strict Off any nonzero value counts as True here.
        ' A zero or non-numeric day count, or an invalid start date, leaves PDtInicio as the
        ' result.
        If Val(pNrDias) AndAlso VB6Methods.IsDate6(PDtInicio) Then

            glbSQL = "Select top " & Val(pNrDias) & " * From HistoricoCalendarioDia"
            glbSQL = glbSQL & " Where (cdMatricula = 0 and sqContrato =" & Val(PcdEscala) & ")"
            glbSQL = glbSQL & " and (dtAfastAusen >= #" & VB6Methods.Format6(VB6Methods.CDate6(PDtInicio), "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & " and (tpCalendario =" & Val(PcdFilial) & ")"
            glbSQL = glbSQL & " and (nrSequenciaIndicador =" & Val(PnrSequencia) & ")"
            glbSQL = glbSQL & " and ((tpDia = 'T' or tpDia = 'C') and inFeriado = 'N')"
            glbSQL = glbSQL & " order by dtAfastAusen"

            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbREADONLY, glbPlataforma)) = 0 Then
                If glbSnapShot.EOF = False Then
                    Call glbSnapShot.MoveLast(0)
                    BuscaDataFimFalta = glbSnapShot("dtAfastAusen").Value
                End If
                Call glbSnapShot.Close()
            End If

        End If

    End Function

    ''' <summary>
    ''' Generic description lookup in the company database by two numeric keys. The table, key and
    ''' description column names are inserted into the SQL text as given. Returns the first matching
    ''' row's description, or "" when none matches.
    ''' </summary>
    Public Function BuscaDescricao_2(parTabela As String, parCodigo1 As String, parCampoChave1 As String, parCodigo2 As String, parCampoChave2 As String, parCampoDescricao As String) As String

        Dim rs As DAORecordset

        BuscaDescricao_2 = ""

        If (Not supCreateRecordset("select " & parCampoDescricao & " from " & parTabela & " where " & parCampoChave1 & " = " & Val(parCodigo1) & " and " & parCampoChave2 & " = " & Val(parCodigo2), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbREADONLY, glbPlataforma, rs)) = 0 Then

            If rs.EOF = False Then BuscaDescricao_2 = rs(parCampoDescricao).Value
            rs.Close()

        End If

    End Function

    ''' <summary>
    ''' Same two-key lookup as BuscaDescricao_2, but run against glbDatabase/glbDataBaseODBC instead
    ''' of the company database.
    ''' </summary>
    Public Function BuscaDescricaoGPG_2(parTabela As String, parCodigo1 As String, parCampoChave1 As String, parCodigo2 As String, parCampoChave2 As String, parCampoDescricao As String) As String

        Dim rs As DAORecordset
        BuscaDescricaoGPG_2 = ""

        If (Not supCreateRecordset("select " & parCampoDescricao & " from " & parTabela & " where " & parCampoChave1 & " = " & Val(parCodigo1) & " and " & parCampoChave2 & " = " & Val(parCodigo2), 0, glbDatabase, glbDataBaseODBC, vbREADONLY, glbPlataforma, rs)) = 0 Then

            If rs.EOF = False Then BuscaDescricaoGPG_2 = rs(parCampoDescricao).Value
            rs.Close()

        End If

    End Function

    ''' <summary>
    ''' Single-key lookup against glbDatabase. condicaoAdicional is appended after a space following
    ''' the key test, so it must begin with its own connector such as "and".
    ''' </summary>
    Public Function BuscaDescricaoGPG(parTabela As String, parCodigo As String, parCampoChave As String, parCampoDescricao As String, Optional condicaoAdicional As String = "") As String

        Dim rs As DAORecordset

        BuscaDescricaoGPG = ""

        If (Not supCreateRecordset("select " & parCampoDescricao & " from " & parTabela & " where " & parCampoChave & " = " & Val(parCodigo) & " " & condicaoAdicional, 0, glbDatabase, glbDataBaseODBC, vbREADONLY, glbPlataforma, rs)) = 0 Then

            If rs.EOF = False Then BuscaDescricaoGPG = rs(parCampoDescricao).Value
            rs.Close()

        End If

    End Function

    ''' <summary>
    ''' Returns the description of a function linked to a cargo while the link is active, meaning it
    ''' has no deactivation date or one that is today or later. The function code is text, so it is
    ''' wrapped in double quotes with embedded quotes doubled by supDuplicaAspas. When nothing
    ''' matches, the return value is never assigned and the caller receives Nothing rather than "".
    ''' </summary>
    Public Function BuscaFuncaoCargo(pCargo As String, PFuncao As String) As String

        glbSQL = "Select * from CargoFuncao"
        glbSQL = glbSQL & " where cdCargo =" & Val(pCargo)
        glbSQL = glbSQL & " and cdFuncao =""" & supDuplicaAspas(PFuncao) & """"
        glbSQL = glbSQL & " and (dtDesativacao is null OR dtDesativacao >= #" & VB6Methods.Format6(Today, "mm/dd/yyyy", 0, 0) & "# )"

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbREADONLY, glbPlataforma)) = 0 Then
            If glbSnapShot.EOF = False Then
                BuscaFuncaoCargo = glbSnapShot("dsFuncao").Value
            End If
            Call glbSnapShot.Close()
        End If

    End Function

    ''' <summary>
    ''' Resolves the cargo, salary group, range sequence and salary structure in force for a
    ''' contract on parData, writing them into the four ByRef arguments, which start at 0. A
    ''' MovimentoFuncao period covering the date wins, and its cdFuncao is returned as the cargo.
    ''' Otherwise the current Funcionario row is used. When parData is also before glbDtRef, the
    ''' latest HistoricoSalarial row on or before parData replaces those values; if no such row
    ''' exists, the Funcionario values stay.
    ''' </summary>
    Public Sub BuscaHistSalarial(parMatricula As String,
                                 parContrato As String,
                                 parData As String,
                         ByRef retCargo As Object,
                         ByRef retGrupoFaixaSalarial As Object,
                         ByRef retSequenciaFaixa As Object,
                         ByRef retcdEstruturaSalarial As Object)

        Dim rs As DAORecordset

        retCargo = 0
        retGrupoFaixaSalarial = 0
        retSequenciaFaixa = 0
        retcdEstruturaSalarial = 0

        glbSQL = "SELECT cdFuncao, cdEstruturaSalarial, cdGrupoFaixaSalarial, nrSequenciaFaixa FROM MovimentoFuncao "
        glbSQL = glbSQL & " WHERE cdMatricula = " & Val(parMatricula)
        glbSQL = glbSQL & " AND   sqContrato = " & Val(parContrato)
        ' The period must contain parData inclusively at both ends: dtInicio on or before it and
        ' dtFim on or after it.
        glbSQL = glbSQL & " AND   dtInicio <= #" & VB6Methods.Format6(VB6Methods.CDate6(parData), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND   dtFim  >= #" & VB6Methods.Format6(VB6Methods.CDate6(parData), "mm/dd/yyyy", 0, 0) & "#"

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbREADONLY, glbPlataforma, rs)) = 0 Then

            If rs.EOF = False Then

                retCargo = rs("cdFuncao").Value
                retGrupoFaixaSalarial = rs("cdGrupoFaixaSalarial").Value
                retSequenciaFaixa = rs("nrSequenciaFaixa").Value
                retcdEstruturaSalarial = rs("cdEstruturaSalarial").Value

            Else

                glbSQL = "SELECT cdCargo, cdEstruturaSalarial, cdGrupoFaixaSalarial, nrSequenciaFaixa FROM Funcionario "
                glbSQL = glbSQL & " WHERE cdMatricula = " & Val(parMatricula)
                glbSQL = glbSQL & " AND   sqContrato = " & Val(parContrato)

                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbREADONLY, glbPlataforma, rs)) = 0 Then

                    If rs.EOF = False Then

                        retCargo = rs("cdCargo").Value
                        retGrupoFaixaSalarial = rs("cdGrupoFaixaSalarial").Value
                        ' A null sequence on the employee row becomes 0 here; the other branches
                        ' copy nrSequenciaFaixa as read.
                        retSequenciaFaixa = If(IsNull(rs("nrSequenciaFaixa").Value) = True, 0, rs("nrSequenciaFaixa").Value)
                        retcdEstruturaSalarial = rs("cdEstruturaSalarial").Value

                    End If

                    If VB6Methods.CDate6(parData) < VB6Methods.CDate6(glbDtRef) Then

                        glbSQL = "SELECT cdCargo, cdEstruturaSalarial, cdGrupoFaixaSalarial, nrSequenciaFaixa FROM HistoricoSalarial "
                        glbSQL = glbSQL & " WHERE cdMatricula = " & Val(parMatricula)
                        glbSQL = glbSQL & " AND   sqContrato = " & Val(parContrato)
                        glbSQL = glbSQL & " AND   dtHistorico <= #" & VB6Methods.Format6(VB6Methods.CDate6(parData), "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " ORDER BY dtHistorico"

                        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbREADONLY, glbPlataforma, rs)) = 0 Then

                            If rs.EOF = False Then

                                ' Rows come in ascending dtHistorico order, so the last one is the
                                ' most recent on or before parData.
                                rs.MoveLast(0)

                                retCargo = rs("cdCargo").Value
                                retGrupoFaixaSalarial = rs("cdGrupoFaixaSalarial").Value
                                retSequenciaFaixa = rs("nrSequenciaFaixa").Value
                                retcdEstruturaSalarial = rs("cdEstruturaSalarial").Value

                            End If

                        End If

                    End If

                End If

            End If

            ' rs is reassigned by each nested query, so this closes whichever recordset was opened
            ' last.
            rs.Close()

        End If

    End Sub

    ''' <summary>
    ''' Reads one column of a beneficiary, identified by contract, pension type and beneficiary
    ''' code. When PData is a valid date, that value is replaced by the matching banking field from
    ''' HistoricoBancario. PData only switches the history lookup on; the cutoff is
    ''' dadosSelecaoFuncionario.dtAte, or glbDtRef when dtAte is not a date. If the history query
    ''' finds no row, the Beneficiario value is kept.
    ''' </summary>
    Public Function BuscaInformacaoBeneficiario(PMatricula As String, PContrato As String, PTipo As Short, PBeneficiario As String, PCampo As String, PData As String, dadosSelecaoFuncionario As Seleciona) As String

        Dim rs As DAORecordset
        Dim lCampoDb As String = ""

        BuscaInformacaoBeneficiario = ""
        glbSQL = "Select " & PCampo & " from Beneficiario where CdMatricula = " & Val(PMatricula) & " and SqContrato = " & Val(PContrato) & " and tpPensao = " & PTipo & " and cdBeneficiario = " & Val(PBeneficiario)

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rs)) = 0 Then

            ' Appending an empty string turns the field value into text before it is returned.
            If rs.EOF = False Then BuscaInformacaoBeneficiario = rs.Fields(PCampo).Value & ""

            rs.Close()

            ' lCampoDb receives the HistoricoBancario column that corresponds to PCampo; only
            ' these five names have a counterpart.
            If PCampo = "nrBanco" Then lCampoDb = "nrBancoCC"
            If PCampo = "nrAgencia" Then lCampoDb = "nrAgenciaCC"
            If PCampo = "nrConta" Then lCampoDb = "nrContaCorrente"
            If PCampo = "nrDigito" Then lCampoDb = "dgContaCorrente"
            If PCampo = "TpConta" Then lCampoDb = "TpContaCC"

            If VB6Methods.IsDate6(PData) Then
                glbSQL = " SELECT " & lCampoDb & " FROM HistoricoBancario "
                glbSQL = glbSQL & " where HistoricoBancario.CdMatricula = " & Val(PMatricula)
                glbSQL = glbSQL & " and HistoricoBancario.SqContrato = " & Val(PContrato)
                glbSQL = glbSQL & " and HistoricoBancario.TpPensao = " & PTipo
                glbSQL = glbSQL & " and HistoricoBancario.CdBeneficiario = " & Val(PBeneficiario)
                ' The subquery picks the latest history date up to the cutoff for the same
                ' contract, pension type and beneficiary, and the outer query reads the row on
                ' that date.
                glbSQL = glbSQL & " and HistoricoBancario.dtHistorico = (Select max(dtHistorico) from HistoricoBancario as HGF"
                glbSQL = glbSQL & " WHERE   dtHistorico <="
                glbSQL = glbSQL & " #" & VB6Methods.Format6(If(VB6Methods.IsDate6(dadosSelecaoFuncionario.dtAte), dadosSelecaoFuncionario.dtAte, glbDtRef), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and HGF.TpPensao = " & PTipo
                glbSQL = glbSQL & " and HGF.CdBeneficiario = " & Val(PBeneficiario)
                glbSQL = glbSQL & " and HGF.CdMatricula = " & Val(PMatricula)
                glbSQL = glbSQL & " and HGF.SqContrato = " & Val(PContrato) & ")"


                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rs)) = 0 Then

                    If rs.EOF = False Then BuscaInformacaoBeneficiario = rs.Fields(lCampoDb).Value & ""

                    rs.Close()

                End If

            End If

        End If

    End Function

    ''' <summary>
    ''' Returns one named column of a person record as text. Returns "" when the person is not found
    ''' or the query does not open.
    ''' </summary>
    Public Function BuscaInformacaoPessoa(pPessoa As String, PCampo As String) As String

        Dim rs As DAORecordset
        Dim lsql As String

        BuscaInformacaoPessoa = ""
        lsql = "Select " & PCampo & " from Pessoa where CdPessoa = " & Val(pPessoa)

        If (Not supCreateRecordset(lsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rs)) = 0 Then

            If rs.EOF = False Then
                BuscaInformacaoPessoa = rs.Fields(PCampo).Value & ""
            End If

            rs.Close()

        End If

    End Function

    ''' <summary>
    ''' Returns one named column of the vacation setup for a vacation type. Returns "" both when no
    ''' row exists and when the query does not open.
    ''' </summary>
    Public Function BuscaInstalacaoFerias(PTipo As String, PCampo As String) As String

        Dim rs As DAORecordset

        BuscaInstalacaoFerias = ""
        glbSQL = "Select " & PCampo & " from InstalacaoFerias where CdTipoFerias = " & Val(PTipo)

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rs)) = 0 Then

            If rs.EOF = False Then BuscaInstalacaoFerias = rs.Fields(PCampo).Value & ""

            rs.Close()

        Else

            BuscaInstalacaoFerias = ""  'Nao Tem Instalação Ferias Ainda

        End If

    End Function

    ''' <summary>
    ''' Looks up a column for a cargo at a given level in CargoSalarioFaixa. DISTINCT collapses
    ''' values repeated across ranges, and the first remaining one is returned. A level of 0 or
    ''' non-numeric text skips the query and returns "".
    ''' </summary>
    Public Function BuscaNivelCargo(pcdCargo As String, PnrNivelCargo As String, parCampoDescricao As String) As String

        Dim rs As DAORecordset

        BuscaNivelCargo = ""

        If Val(PnrNivelCargo) Then

            If (Not supCreateRecordset("select distinct " & parCampoDescricao & " from CargoSalarioFaixa where cdCargo = " & Val(pcdCargo) & " and nrNivelCargo = " & Val(PnrNivelCargo), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbREADONLY, glbPlataforma, rs)) = 0 Then

                If rs.EOF = False Then BuscaNivelCargo = rs(parCampoDescricao).Value
                rs.Close()

            End If

        End If

    End Function

    ''' <summary>
    ''' With no declared return type, the result is an Object. Returns cdOrganogramaContabil from
    ''' the integration type flagged as default (inIntegracaoPadrao = -1), or "" when there is none
    ''' or the query does not open. A nonzero RecordCount is the test for a row.
    ''' </summary>
    Public Function BuscaOrganogramaContabil()

        Dim rs As DAORecordset

        glbSQL = "Select * from TipoIntegracao where inIntegracaoPadrao = -1"

        If (Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbREADONLY, glbPlataforma, rs)) = 0 Then
            If rs.RecordCount Then
                BuscaOrganogramaContabil = rs("cdOrganogramaContabil").Value
            Else
                BuscaOrganogramaContabil = ""
            End If
            rs.Close()
        Else
            BuscaOrganogramaContabil = ""
        End If

    End Function

    ''' <summary>
    ''' Returns the description of an indicator sequence, or "" when the pair has no row. If the
    ''' query does not open, the result stays unassigned and is Nothing.
    ''' </summary>
    Public Function BuscaSequenciaIndicador(PIndicador As String, PSequencia As String) As String

        glbSQL = "Select * from IndicadorFuncionalSequencia"
        glbSQL = glbSQL & " where cdIndicador =" & Val(PIndicador)
        glbSQL = glbSQL & " and nrSequencia =" & Val(PSequencia)

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbREADONLY, glbPlataforma)) = 0 Then
            BuscaSequenciaIndicador = ""
            If glbSnapShot.EOF = False Then
                BuscaSequenciaIndicador = glbSnapShot("dsSequencia").Value
            End If
            Call glbSnapShot.Close()
        End If

    End Function

    ''' <summary>
    ''' A zero or non-numeric media type returns "" without querying.
    ''' </summary>
    Public Function BuscaTipoMedia(parTipoMedia As String) As String

        Dim rs As DAORecordset

        BuscaTipoMedia = ""

        If Val(parTipoMedia) Then

            glbSQL = "Select dsTipoMedia from TipoMedia WHERE cdTipoMedia = " & Val(parTipoMedia)

            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbREADONLY, glbPlataforma, rs)) = 0 Then

                If rs.EOF = False Then BuscaTipoMedia = rs("dsTipoMedia").Value
                rs.Close()

            End If

        End If

    End Function

    ''' <summary>
    ''' Counts employees in the cargo who have no termination date. The level filter applies
    ''' whenever PNivel is above -1, so the default 0 restricts the count to level 0; passing -1
    ''' counts every level. The result is an Object holding the count, or 0 if the query does not
    ''' open.
    ''' </summary>
    Public Function BuscaVagasOcupadas(pCargo As Short, Optional PNivel As Short = 0)

        BuscaVagasOcupadas = 0

        glbSQL = "Select count (cdCargo) as ocupadas from Funcionario"
        glbSQL = glbSQL & " Where Funcionario.cdCargo = " & pCargo

        glbSQL = glbSQL & " and Funcionario.dtRescisao is Null"

        If PNivel > -1 Then
            glbSQL = glbSQL & " and Funcionario.nrnivelcargo = " & PNivel
        End If

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbREADONLY, glbPlataforma)) = 0 Then
            If glbSnapShot.EOF = False Then
                BuscaVagasOcupadas = glbSnapShot("ocupadas").Value
            End If
            Call glbSnapShot.Close()
        End If

    End Function

    ''' <summary>
    ''' Reads the header row (sqVaga 0, cdLotacao 'Header') of the vacancy table for the cargo,
    ''' dated the last day of glbDtRef's year. Returns budgeted plus excess vacancies; for example,
    ''' 10 budgeted and 2 excess give 12. A missing header row or a query that does not open yields
    ''' 0.
    ''' </summary>
    Public Function BuscaVagasQuadro_Old(pCargo As String) As Short

        BuscaVagasQuadro_Old = 0

        glbSQL = "Select * from QuadroLotacaoVagas"
        glbSQL = glbSQL & " where dtCompetencia = #12/31/" & Year(glbDtRef) & "#"
        glbSQL = glbSQL & " and cdCargo =" & Val(pCargo)
        glbSQL = glbSQL & " and sqVaga =0"
        glbSQL = glbSQL & " and cdLotacao = 'Header'"

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbREADONLY, glbPlataforma)) = 0 Then
            If glbSnapShot.EOF = False Then
                BuscaVagasQuadro_Old = glbSnapShot("qtVagasOrcadas").Value + glbSnapShot("qtVagasExcedentes").Value
            End If
            Call glbSnapShot.Close()
        End If

    End Function

End Module

' Builds SQL text that lists SIOPS revenue and expense natures valid in a given month of
' glbExercicio, or looks up the description of one of them, and offers small lookup helpers. The
' raw-table queries keep each code's row with the newest dtVigencia on or before the first day of
' the month. They also keep only the vigência version with the highest id whose dtReferencia is on
' or before that same date, read from the database named glbPrefixoPPA followed by "PPA". From
' 2018 on, the revenue builders wrap SQL produced elsewhere and rename its columns, so callers
' read the same column names for any year. The other functions return a dialog result or Nothing,
' build a two-row Yes/No container, or run the library's standard lookup through shared globals.
Imports System.Data.SqlClient
Imports SuFormUtils
Imports SuBancoUtils.CIBD.Database
Imports SulMsgBusiness
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dados.Core
Imports GARMETIX.Financeira.Aplicacao.Utils
Imports GARMETIX.Financeira.Utils


Partial Public Module modConsultas

    ''' <summary>
    ''' Returns the SQL for active analytic revenue natures of month parMesReferencia; the exercise
    ''' year decides whether the query reads the table directly or wraps the DAO's SQL.
    ''' </summary>
    Private Function funConsultaNaturezaReceitaSIOPS(ByVal parMesReferencia As Int16) As String
        'Função retorna o comando SQL para consulta as naturezas a partir de determinada data

        If glbExercicio < 2018 Then
            Dim comandoSQL As String

            comandoSQL = "SELECT cdNaturezaReceitaSIOPS, dsNaturezaReceitaSIOPS, "
            comandoSQL = comandoSQL & " idNaturezaReceitaVigenciaSIOPS"
            comandoSQL = comandoSQL & " FROM NATUREZARECEITASIOPS"
            comandoSQL = comandoSQL & " WHERE idSituacao = 0"
            ' For each code, STN code and vigência id, keeps only the row with the newest
            ' dtVigencia not after the reference date. For March 2017 the date text is
            ' "01/3/2017", so a row valid from February 2017 beats one from 2016, and a row from
            ' April 2017 is left out.
            comandoSQL = comandoSQL & "   AND dtVigencia = (SELECT max(aux.dtVigencia)"
            comandoSQL = comandoSQL & "                     FROM NaturezareceitaSIOPS aux"
            comandoSQL = comandoSQL & "                     WHERE aux.cdNaturezaReceitaSIOPS = NATUREZARECEITASIOPS.cdNaturezaReceitaSIOPS"
            comandoSQL = comandoSQL & "                       AND aux.cdNaturezaReceitaSIOPSSTN = NATUREZARECEITASIOPS.cdNaturezaReceitaSIOPSSTN"
            comandoSQL = comandoSQL & "                       AND aux.idNaturezaReceitaVigenciaSIOPS = NaturezaReceitaSIOPS.idNaturezaReceitaVigenciaSIOPS"
            comandoSQL = comandoSQL & "                       AND aux.dtVigencia <= " & funSQLAjustaData("01/" & parMesReferencia & "/" & glbExercicio) & ")"
            comandoSQL = comandoSQL & "   AND idTipoNaturezaReceitaSIOPS = 'A'"
            ' Keeps only rows of the single table version with the highest id whose dtReferencia
            ' is on or before the same date. If no version qualifies, MAX yields NULL, the
            ' equality never holds and the query returns no rows.
            comandoSQL = comandoSQL & " AND idNaturezaReceitaVigenciaSIOPS = (SELECT MAX(idNaturezaReceitaVigenciaSIOPS) "
            comandoSQL = comandoSQL & "                                       FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaReceitaVigenciaSIOPS vigencia"
            comandoSQL = comandoSQL & "                                       WHERE vigencia.dtReferencia <= " & funSQLAjustaData("01/" & parMesReferencia & "/" & glbExercicio) & ")"
            comandoSQL = comandoSQL & " ORDER BY cdNaturezaReceitaSIOPS"

            Return comandoSQL
        Else
            Dim naturezaReceitaSiopsDAO = New NaturezaReceitaSiopsDAO
            ' The DAO receives the first day of the reference month as a Date; a month outside 1
            ' to 12 makes the Date constructor throw before any SQL is built.
            naturezaReceitaSiopsDAO.Inicializar(New Date(glbExercicio, parMesReferencia, 1), enuTipoRelacionamento.Usuario)
            ' The aliases give the wrapped query the same three column names as the pre-2018
            ' query, so callers need no year check.
            Dim comandoSQL As String = "SELECT CODIGO as cdNaturezaReceitaSIOPS, DESCRICAO as dsNaturezaReceitaSIOPS, NATUREZAID as idNaturezaReceitaVigenciaSIOPS "
            ' SQL Server requires an alias on a derived table, hence the trailing "a".
            comandoSQL += "FROM ( " & naturezaReceitaSiopsDAO.SQLObterTodasNaturezasAnaliticas & " ) a"

            Return comandoSQL
        End If
    End Function
    ''' <summary>
    ''' Expense natures have no year branch and always read NATUREZADESPESASIOPS; exibirNivel8
    ''' decides whether level-8 codes stay in the list.
    ''' </summary>
    Private Function funConsultaNaturezaDespesaSIOPS(ByVal parMesReferencia As Int16, ByVal exibirNivel8 As Boolean) As String
        'Função retorna o comando SQL para consulta as naturezas a partir de determinada data
        Dim comandoSQL As String

        comandoSQL = "Select cdNaturezaDespesaSIOPS, dsNaturezaDespesaSIOPS"
        comandoSQL = comandoSQL & " FROM NATUREZADESPESASIOPS"
        comandoSQL = comandoSQL & "  WHERE idSituacao = 0"
        comandoSQL = comandoSQL & "   And dtVigencia = (Select max(aux.dtVigencia)"
        comandoSQL = comandoSQL & "                     FROM NATUREZADESPESASIOPS aux"
        comandoSQL = comandoSQL & "                     WHERE aux.cdNaturezaDespesaSIOPS = NATUREZADESPESASIOPS.cdNaturezaDespesaSIOPS"
        ' The expense table is matched on its agrupamento code where the revenue table uses the
        ' STN code.
        comandoSQL = comandoSQL & "                       And aux.cdNaturezaDespesaSIOPSAgrupamento = NATUREZADESPESASIOPS.cdNaturezaDespesaSIOPSAgrupamento"
        comandoSQL = comandoSQL & "                       And aux.idNaturezaDespesaVigenciaSIOPS = NATUREZADESPESASIOPS.idNaturezaDespesaVigenciaSIOPS"
        comandoSQL = comandoSQL & "                        And aux.dtVigencia <= " & funSQLAjustaData("01/" & parMesReferencia & "/" & glbExercicio) & ")"
        comandoSQL = comandoSQL & " And idNaturezaDespesaVigenciaSIOPS = (Select MAX(idNaturezaDespesaVigenciaSIOPS) "
        comandoSQL = comandoSQL & "                                       FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaVigenciaSIOPS vigencia"
        comandoSQL = comandoSQL & "                                       WHERE vigencia.dtReferencia <= " & funSQLAjustaData("01/" & parMesReferencia & "/" & glbExercicio) & ")"
        comandoSQL = comandoSQL & "   And idTipoNaturezaDespesaSIOPS = 'A'"

        ' When exibirNivel8 is False, codes for which dbo.funRetornaNivel(code, 1) returns 8 are
        ' dropped; True leaves them in. The filter has to be appended before the ORDER BY clause,
        ' which must come last.
        If exibirNivel8 = False Then
            comandoSQL = comandoSQL & " AND dbo.funRetornaNivel(cdNaturezaDespesaSIOPS,1) <> 8"
        End If

        comandoSQL = comandoSQL & " ORDER BY cdNaturezaDespesaSIOPS"

        funConsultaNaturezaDespesaSIOPS = comandoSQL

    End Function

    ''' <summary>
    ''' Returns SQL with a single dsNatureza column for one revenue code, using the same date and
    ''' version rules as the list query.
    ''' </summary>
    Private Function funConsultaDescNaturezaReceitaSIOPS(ByVal parMesReferencia As Int16, ByVal parCdNatureza As String) As String
        'Função retorna o comando SQL para consulta descrição da natureza selecionada
        Dim comandoSQL As String

        If glbExercicio < 2018 Then
            comandoSQL = "SELECT dsNaturezaReceitaSIOPS dsNatureza"
            comandoSQL = comandoSQL & " FROM NATUREZARECEITASIOPS"
            ' Unlike the list query, there is no idSituacao or type 'A' filter here, so inactive
            ' or non-analytic codes still get a description.
            comandoSQL = comandoSQL & "   WHERE dtVigencia = (SELECT max(aux.dtVigencia)"
            comandoSQL = comandoSQL & "                     FROM NaturezareceitaSIOPS aux"
            comandoSQL = comandoSQL & "                     WHERE aux.cdNaturezaReceitaSIOPS = NATUREZARECEITASIOPS.cdNaturezaReceitaSIOPS"
            comandoSQL = comandoSQL & "                       AND aux.cdNaturezaReceitaSIOPSSTN = NATUREZARECEITASIOPS.cdNaturezaReceitaSIOPSSTN"
            comandoSQL = comandoSQL & "                       AND aux.idNaturezaReceitaVigenciaSIOPS = NATUREZARECEITASIOPS.idNaturezaReceitaVigenciaSIOPS"
            comandoSQL = comandoSQL & "                       AND aux.dtVigencia <= " & funSQLAjustaData("01/" & parMesReferencia & "/" & glbExercicio) & ")"
            ' The code goes through funSQLAjustaString before it is concatenated into the text.
            comandoSQL = comandoSQL & "   AND cdNaturezaReceitaSIOPS = " & funSQLAjustaString(parCdNatureza)
            comandoSQL = comandoSQL & "   AND NATUREZARECEITASIOPS.idNaturezaReceitaVigenciaSIOPS = (SELECT MAX(idNaturezaReceitaVigenciaSIOPS) "
            comandoSQL = comandoSQL & "                                                                   FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaReceitaVigenciaSIOPS vigencia"
            comandoSQL = comandoSQL & "                                                                   WHERE vigencia.dtReferencia <= " & funSQLAjustaData("01/" & parMesReferencia & "/" & glbExercicio) & ")"
        Else
            ' DESCRICAO is aliased to dsNatureza so that both branches return the same column
            ' name.
            comandoSQL = "SELECT DESCRICAO dsNatureza "
            comandoSQL += "FROM ( " & fugObterSQLNaturezaPorCodigo(parCdNatureza, parMesReferencia, enuTipoNatureza.Receita, enuOrigemNatureza.Siops) & " ) a"
        End If


        funConsultaDescNaturezaReceitaSIOPS = comandoSQL

    End Function

    ''' <summary>
    ''' Also returns idTipoNaturezaDespesaSIOPS, because no type filter is applied and the caller
    ''' can check the type of the chosen code itself.
    ''' </summary>
    Private Function funConsultaDescNaturezaDespesaSIOPS(ByVal parMesReferencia As Int16, ByVal parCdNatureza As String) As String
        'Função retorna o comando SQL para consulta descrição da natureza selecionada
        Dim comandoSQL As String

        comandoSQL = "SELECT dsNaturezaDespesaSIOPS dsNatureza"
        comandoSQL = comandoSQL & ", idTipoNaturezaDespesaSIOPS"
        comandoSQL = comandoSQL & " FROM NATUREZADESPESASIOPS"
        comandoSQL = comandoSQL & "   WHERE dtVigencia = (SELECT max(aux.dtVigencia)"
        comandoSQL = comandoSQL & "                     FROM NATUREZADESPESASIOPS aux"
        comandoSQL = comandoSQL & "                     WHERE aux.cdNaturezaDespesaSIOPS = NATUREZADESPESASIOPS.cdNaturezaDespesaSIOPS"
        comandoSQL = comandoSQL & "                       AND aux.cdNaturezaDespesaSIOPSAgrupamento = NATUREZADESPESASIOPS.cdNaturezaDespesaSIOPSAgrupamento"
        comandoSQL = comandoSQL & "                       AND aux.idNaturezaDespesaVigenciaSIOPS = NATUREZADESPESASIOPS.idNaturezaDespesaVigenciaSIOPS"
        comandoSQL = comandoSQL & "                       AND aux.dtVigencia <= " & funSQLAjustaData("01/" & parMesReferencia & "/" & glbExercicio) & ")"
        comandoSQL = comandoSQL & "   AND cdNaturezaDespesaSIOPS = " & funSQLAjustaString(parCdNatureza)
        comandoSQL = comandoSQL & " AND idNaturezaDespesaVigenciaSIOPS = (SELECT MAX(idNaturezaDespesaVigenciaSIOPS) "
        comandoSQL = comandoSQL & "                                       FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaVigenciaSIOPS vigencia"
        comandoSQL = comandoSQL & "                                       WHERE vigencia.dtReferencia <= " & funSQLAjustaData("01/" & parMesReferencia & "/" & glbExercicio) & ")"

        funConsultaDescNaturezaDespesaSIOPS = comandoSQL
    End Function

    ''' <summary>
    ''' Opens the contract-arguments form with the UG, movement date, contract year and contracting
    ''' type. Its DTO comes back only when MostraTela returns True; otherwise the result is Nothing,
    ''' and callers have to test for it.
    ''' </summary>
    Public Function FugConsultaContratosArgumentos(ByVal parCdUG As String, ByVal parDtMovimento As DateTime, ByVal parDtAnoContrato As Int16,
                                             ByVal parcdTipoContratacao As Int16) As ArgumentosContratoDTO
        Dim formConsultaArgumento As New frmArgumentosContrato(parCdUG, parDtMovimento, parDtAnoContrato, parcdTipoContratacao)
        If (formConsultaArgumento.MostraTela) Then
            Return formConsultaArgumento.ArgumentosContratoDTO
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' The bank code and the active-only flag are passed straight to the form's ConsultarAgencia,
    ''' and its result is returned unchanged.
    ''' </summary>
    Public Function funArgumentosDePesquisa(ByVal parCdBanco As Integer, ByVal parSomenteCadastroAtivo As Boolean) As AgenciaViewModel
        Dim form As New frmArgumentoPesquisaMunicipioBairro

        Return form.ConsultarAgencia(parCdBanco, parSomenteCadastroAtivo)

    End Function

    ''' <summary>
    ''' Builds an in-memory list with two string fields and two rows, in the order N/Não and then
    ''' S/Sim, for use as a Yes/No combo source.
    ''' </summary>
    Public Function FugRetornaSimNaoCombo() As SULibrary.clsContainer

        Dim lRetorno As New SULibrary.clsContainer

        lRetorno.AddField("Valor", SULibrary.enuContainerDataType.DTString)
        lRetorno.AddField("Descricao", SULibrary.enuContainerDataType.DTString)

        ' Insert is called before each pair of FieldByName assignments, so each pair fills a
        ' separate row.
        lRetorno.Insert()
        lRetorno.FieldByName("Valor").AsString = "N"
        lRetorno.FieldByName("Descricao").AsString = "Não"

        lRetorno.Insert()
        lRetorno.FieldByName("Valor").AsString = "S"
        lRetorno.FieldByName("Descricao").AsString = "Sim"

        Return lRetorno

    End Function

    ''' <summary>
    ''' Shows the standard lookup over a two-row literal query. It returns True and sets parRetorno
    ''' only when the user picked a row; otherwise parRetorno is left untouched.
    ''' </summary>
    Public Function fugConsultaCampoSimNaoSeAplica(ByRef parRetorno As String) As Boolean
        Dim lCmdSql As String

        ' lCmdSql starts as Nothing, and concatenating Nothing with a string yields the string, so
        ' the first append works.
        lCmdSql = lCmdSql & "SELECT 'N' Valor, 'Não se aplica' Descricao"
        ' UNION removes duplicate rows, but the two literal rows differ, so both always stay.
        lCmdSql = lCmdSql & " UNION "
        lCmdSql = lCmdSql & "SELECT 'S' Valor, 'Sim' Descricao"

        ' These shared library globals configure subConsultaPadrao and must be set before the
        ' call. Being shared, they stay set for any later lookup that does not overwrite them.
        SULibrary.modSUSQL.glbConnect = glbDatabaseMvtoODBC.Connect
        SULibrary.modSULIB.glbNomeTabela = "SOMENTEPADRAO"
        SULibrary.modSULIB.glbCampo = "@Valor Descricao"
        SULibrary.modSULIB.glbRetorno = "Valor"
        SULibrary.modSULIB.glbTituloConsulta = "Opções"
        ' Column titles and widths are paired by position, so the title Valor gets width 7 and
        ' Descrição gets width 20.
        SULibrary.modSULIB.glbNomeColunas = "[Valor] [Descrição]"
        SULibrary.modSULIB.glbTamanhoColunas = "7 20"

        Call subConsultaPadrao(lCmdSql)

        ' A non-empty glbItemSelect after the lookup means a row was chosen.
        If SULibrary.modSULIB.glbItemSelect <> "" Then
            parRetorno = SULibrary.modSULIB.supRetiraRetorno()
            ' glbItemSelect is reset after the value is read, so the next lookup does not see a
            ' stale selection.
            SULibrary.modSULIB.glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            fugConsultaCampoSimNaoSeAplica = True
        Else
            fugConsultaCampoSimNaoSeAplica = False
        End If

    End Function

End Module

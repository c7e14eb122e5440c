' Employee-related data for document generation is looked up and formatted here. The Query_ subs
' build glbSQL from the current row of snpFuncionarioHabilita, open a snapshot and, only on
' success, store it in glbMatrizSnapShot at index UBoundGlbMatrizSnapShot, so callers read results
' from that slot rather than from a return value. The CI_ functions find the employee through
' fd_cdMatricula and fd_sqContrato and follow a chain of lookup tables, returning 0, "" or a
' default when a step finds no row. RetornaDiasPorExtenso writes a day span as years, months and
' days in words, and zzzConsultaIndicadorFuncional drives a pick-list dialog through shared glb
' globals. Every routine overwrites glbSQL.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary

Partial Public Module modDOCUMENT

    ''' <summary>
    ''' Loads the functional indicators linked to the current employee contract, with each
    ''' indicator's sequence data and group description. The tables are joined in the WHERE clause.
    ''' A parcdIndicadorFuncional of 0 or less (the default) returns every indicator for the
    ''' employee.
    ''' </summary>
    Private Sub Query_49(Optional ByVal parcdIndicadorFuncional As Short = 0)

        Dim snpConsulta As VBLibrary.DAORecordset

        glbSQL = "SELECT indicadorfuncional.*,IndicadorFuncionalSequencia.*, indicadorfuncionalgrupo.dsGrupoIndicador FROM indicadorfuncional, indicadorfuncionalgrupo, indicadorfuncionalfuncionario, IndicadorFuncionalSequencia"
        glbSQL = glbSQL & " WHERE indicadorfuncionalgrupo.cdgrupoindicador = indicadorfuncional.cdgrupoindicador"
        glbSQL = glbSQL & " AND indicadorfuncionalfuncionario.cdIndicador = indicadorfuncional.cdIndicador"
        glbSQL = glbSQL & " AND indicadorfuncionalfuncionario.nrsequencia = IndicadorFuncionalSequencia.nrsequencia "
        glbSQL = glbSQL & " AND indicadorfuncionalfuncionario.cdIndicador = IndicadorFuncionalSequencia.cdindicador "
        ' Matricula and contract values are concatenated without quotes, so the columns are
        ' compared as numbers.
        glbSQL = glbSQL & " AND indicadorfuncionalfuncionario.cdmatricula = " & snpFuncionarioHabilita("cdMatricula").Value
        glbSQL = glbSQL & " AND indicadorfuncionalfuncionario.sqcontrato = " & snpFuncionarioHabilita("Sqcontrato").Value
        ' The extra filter is added only for a positive code, so 0 means all indicators.
        If parcdIndicadorFuncional > 0 Then
            glbSQL = glbSQL & " AND indicadorfuncionalfuncionario.cdIndicador = " & parcdIndicadorFuncional
        End If

        ' If the recordset cannot be created, the slot keeps whatever it held before.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpConsulta) Then
            glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snpConsulta

        End If

    End Sub
    ''' <summary>
    ''' Reads the daily hours, night hours and day count of the employee's rest scale, which is
    ''' reached through FUNCIONARIO.CdEscalaRepouso and not the working scale. The result is empty
    ''' if the employee has no matching scale.
    ''' </summary>
    Private Sub Query_44()

        Dim snpConsulta As VBLibrary.DAORecordset

        glbSQL = "SELECT ESCALA.nrHorasDia, ESCALA.nrHorasNoturnasDia, ESCALA.NrDias"
        glbSQL = glbSQL & " FROM FUNCIONARIO INNER JOIN ESCALA ON FUNCIONARIO.CdEscalaRepouso = ESCALA.CdEscala"
        glbSQL = glbSQL & " WHERE (FUNCIONARIO.cdMatricula = " & snpFuncionarioHabilita("cdMatricula").Value & ")"
        glbSQL = glbSQL & " AND (FUNCIONARIO.sqContrato =" & snpFuncionarioHabilita("Sqcontrato").Value & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpConsulta) Then
            glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snpConsulta

        End If
    End Sub
    ''' <summary>
    ''' Selects the employee person's row in Foto only to show whether a photo record exists.
    ''' Callers can test the stored snapshot for EOF, since no photo data is read.
    ''' </summary>
    Private Sub Query_43()

        Dim snpConsulta As VBLibrary.DAORecordset

        glbSQL = "SELECT cdPessoa FROM Foto"
        glbSQL = glbSQL & " Where (Foto.cdpessoa = " & snpFuncionarioHabilita("cdPessoa").Value & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpConsulta) Then
            glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snpConsulta

        End If
    End Sub

    ''' <summary>
    ''' Resolves the worker category through the employee's employment bond: VinculoEmpregaticio
    ''' gives cdCategoriaTrabalhador, which is matched to CategoriaTrabalhador.cdCategoria.
    ''' </summary>
    Private Sub Query_19()

        Dim snpConsulta As VBLibrary.DAORecordset

        glbSQL = "SELECT CategoriaTrabalhador.* FROM VinculoEmpregaticio, CategoriaTrabalhador"
        glbSQL = glbSQL & " WHERE VinculoEmpregaticio.cdVinculoEmpregaticio = " & snpFuncionarioHabilita.Fields("cdVinculoEmpregaticio").Value
        glbSQL = glbSQL & " AND VinculoEmpregaticio.cdCategoriaTrabalhador = CategoriaTrabalhador.cdCategoria"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpConsulta) Then
            glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snpConsulta

        End If
    End Sub

    ''' <summary>
    ''' Fetches the employee's time-band history row whose period starts and ends exactly on the
    ''' given dates. Columns are aliased to the names the document fields expect.
    ''' </summary>
    Private Sub Query_58(ByVal parFaixa As Short, ByVal dtInicio As String, ByVal dtFim As String)

        Dim snpConsulta As VBLibrary.DAORecordset

        glbSQL = "SELECT dtInicioPeriodo as dtPeriodoInicial, dtFimPeriodo as dtPeriodoFinal, "
        ' A missing absence count is returned as 0 rather than NULL, so consumers can do
        ' arithmetic without checking for nulls.
        glbSQL = glbSQL & " nrDiasTrab as NrDiasTrabalhados, coalesce(nrDiasFaltaAfastPeriodo, 0) as NrDiasAusencia "
        glbSQL = glbSQL & " FROM HISTORICOFAIXATEMPO "
        glbSQL = glbSQL & " WHERE cdMatricula = " & snpFuncionarioHabilita("cdMatricula").Value
        glbSQL = glbSQL & " AND SqContrato = " & snpFuncionarioHabilita("Sqcontrato").Value
        glbSQL = glbSQL & " AND cdFaixa = " & parFaixa
        ' Both dates are formatted as MM/DD/YYYY literals and compared with equality, so only a
        ' period with these exact bounds matches.
        glbSQL = glbSQL & " AND dtInicioPeriodo = '" & VB6Methods.Format6(dtInicio, "MM/DD/YYYY", 0, 0) & "'"
        glbSQL = glbSQL & " AND dtFimPeriodo = '" & VB6Methods.Format6(dtFim, "MM/DD/YYYY", 0, 0) & "'"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpConsulta) Then
            glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snpConsulta

        End If

    End Sub

    ''' <summary>
    ''' Returns the description of one time band, aliased as cdFaixaTempo and dsFaixaTempo.
    ''' </summary>
    Private Sub Query_59(ByVal parFaixa As Short)
        Dim snpConsulta As VBLibrary.DAORecordset

        glbSQL = "SELECT cdFaixa as cdFaixaTempo, dsFaixa as dsFaixaTempo FROM FAIXATEMPO "
        glbSQL = glbSQL & " WHERE cdFaixa = " & parFaixa

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpConsulta) Then
            glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snpConsulta

        End If
    End Sub

    ''' <summary>
    ''' Takes a single legal-act movement of type 1 for the employee contract. With no ORDER BY,
    ''' TOP(1) limits the result to one row without choosing which.
    ''' </summary>
    Private Sub Query_60()
        Dim snpConsulta As VBLibrary.DAORecordset

        glbSQL = "SELECT TOP(1) dtInicioValidade, dtAnoDocumentoLegal, nrDocumentoLegal FROM MOVIMENTOATOLEGAL "
        glbSQL = glbSQL & " WHERE cdMatricula = " & snpFuncionarioHabilita("cdMatricula").Value
        glbSQL = glbSQL & " AND SqContrato = " & snpFuncionarioHabilita("Sqcontrato").Value
        glbSQL = glbSQL & " AND cdTipoMovimentoAto = 1"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpConsulta) Then
            glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snpConsulta

        End If
    End Sub

    ''' <summary>
    ''' Adds nrDias to the start date, has RetornaDataFimINSS split the span into years, months and
    ''' days, and builds text like "1 (words) anos, 2 (words) meses e 5 (words) dias". A zero part
    ''' is left out. If both years and months are zero, the days are always written, even when zero.
    ''' </summary>
    Private Function RetornaDiasPorExtenso(ByVal nrDias As Short, ByVal pardtInicio As String) As String

        Dim aumentoCaractere, Extenso, sltExtenso, sltData As String
        Dim calcAnos, calcMeses, calcDias As Short
        Dim dtFim As String

        aumentoCaractere = "" : Extenso = ""
        dtFim = pardtInicio

        ' The end date is the start plus nrDias calendar days, e.g. 01/01 plus 400 days; that pair
        ' is what RetornaDataFimINSS breaks into parts.
        dtFim = VB6VariantMethods.DateAdd6("D", nrDias, dtFim)
        glbItemSelect = RetornaDataFimINSS(pardtInicio, dtFim, nrDias, "dtFim")

        ' The literal text "Null", not a null value, marks a span that could not be computed;
        ' every part then becomes 0, which falls to the "0 (words) dias" branch below.
        If glbItemSelect = "Null" Then
            calcAnos = 0
            calcMeses = 0
            calcDias = 0
        Else
            ' Years and months are taken in that order through supRetiraRetorno, and whatever then
            ' remains in glbItemSelect is used as the day count, so the call order matters.
            calcAnos = supRetiraRetorno()
            calcMeses = supRetiraRetorno()
            calcDias = glbItemSelect
        End If

        ' Separators depend on which parts exist. With years 2, months 0 and days 3 the text is "2
        ' (..) anos e 3 (..) dias". With years 2, months 4 and days 0 it is "2 (..) anos, 4 (..)
        ' meses".
        If calcAnos > 0 Then
            Extenso = glbGenericas.NumeroPorExtenso(calcAnos, True)
            ' The written-out number is cut at the first "rea" in NumeroPorExtenso's output,
            ' dropping that text and the one character before it, so only the number words remain
            ' inside the parentheses.
            aumentoCaractere = aumentoCaractere & calcAnos & " (" & Mid(Extenso, 1, InStr(Extenso, "rea") - 2) & ") anos"
            If calcMeses > 0 Then
                Extenso = glbGenericas.NumeroPorExtenso(calcMeses, True)
                aumentoCaractere = aumentoCaractere & ", " & calcMeses & " (" & Mid(Extenso, 1, InStr(Extenso, "rea") - 2) & ") meses"
            End If
            If calcDias > 0 Then
                Extenso = glbGenericas.NumeroPorExtenso(calcDias, True)
                aumentoCaractere = aumentoCaractere & " e " & calcDias & " (" & Mid(Extenso, 1, InStr(Extenso, "rea") - 2) & ") dias"
            End If

        Else
            If calcMeses > 0 Then
                Extenso = glbGenericas.NumeroPorExtenso(calcMeses, True)
                aumentoCaractere = aumentoCaractere & calcMeses & " (" & Mid(Extenso, 1, InStr(Extenso, "rea") - 2) & ") meses"
                If calcDias > 0 Then
                    Extenso = glbGenericas.NumeroPorExtenso(calcDias, True)
                    aumentoCaractere = aumentoCaractere & " e " & calcDias & " (" & Mid(Extenso, 1, InStr(Extenso, "rea") - 2) & ") dias"
                End If
            ElseIf calcDias >= 0 Then
                Extenso = glbGenericas.NumeroPorExtenso(calcDias, True)
                aumentoCaractere = aumentoCaractere & calcDias & " (" & Mid(Extenso, 1, InStr(Extenso, "rea") - 2) & ") dias"
            End If
        End If

        RetornaDiasPorExtenso = aumentoCaractere

    End Function

    ''' <summary>
    ''' Returns the accounting location code of the employee: its cdlocal is read from Funcionario,
    ''' and cdLocalContabil for that location from Local. It returns 0 when either row is missing or
    ''' the code is blank.
    ''' </summary>
    Public Function CI_LOCALCONTABILCD() As Integer

        Dim sntFuncionario, sntLocal As VBLibrary.DAORecordset
        Dim slcdlocal As Short
        Dim sLocalContabil As String

        sLocalContabil = ""
        CI_LOCALCONTABILCD = 0

        ' OBTER DADOS DO FUNCIONARIO
        glbSQL = "SELECT distinct * FROM Funcionario "
        glbSQL = glbSQL & " WHERE cdMatricula = " & fd_cdMatricula
        glbSQL = glbSQL & " AND sqContrato = " & fd_sqContrato

        ' Not applied to the result and compared with 0 is true when supCreateRecordset succeeded,
        ' so the block runs only for an open recordset.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, sntFuncionario)) = 0 Then
            If Not sntFuncionario.EOF Then
                slcdlocal = sntFuncionario!cdlocal.Value
            Else
                sntFuncionario.Close()
                Exit Function
            End If

            '  OBTER LOCAL CONTABIL DO FUNCIONARIO
            glbSQL = "SELECT distinct * FROM Local "
            glbSQL = glbSQL & " WHERE  CdLocal = " & slcdlocal
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, sntLocal)) = 0 Then
                If Not sntLocal.EOF Then
                    sLocalContabil = sntLocal!cdLocalContabil.Value
                Else
                    sntLocal.Close()
                    Exit Function
                End If

                ' A blank accounting code leaves the result at 0; otherwise the text is converted
                ' with CInt.
                If sLocalContabil <> "" Then
                    CI_LOCALCONTABILCD = CInt(sLocalContabil)
                End If


                sntFuncionario.Close()

            End If
        End If
    End Function

    ''' <summary>
    ''' Confirms that the employee's function exists for its position in CARGOFUNCAO and returns
    ''' that function code. It returns 0 when the employee or the position/function pair is not
    ''' found.
    ''' </summary>
    Public Function CI_FUNCAOCARGO() As Short

        Dim snpFuncao, snpFuncionario As VBLibrary.DAORecordset
        Dim slcdFuncao As Short

        ' OBTER DADOS DO FUNCIONARIO
        glbSQL = "SELECT * FROM Funcionario "
        glbSQL = glbSQL & " WHERE cdMatricula = " & fd_cdMatricula
        glbSQL = glbSQL & " AND sqContrato = " & fd_sqContrato

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpFuncionario)) = 0 Then
            If Not snpFuncionario.EOF Then
                ' Val turns the stored code into a number, so text that does not start with digits
                ' gives 0.
                slcdFuncao = Val(snpFuncionario!cdFuncaoCargo.Value)
            Else
                snpFuncionario.Close()
                Exit Function
            End If

            '  OBTER FUNCAO 
            glbSQL = "SELECT cdFuncao, dsfuncao FROM CARGOFUNCAO "
            glbSQL = glbSQL & " WHERE Cdcargo = " & snpFuncionario!cdCargo.Value
            glbSQL = glbSQL & " AND  Cdfuncao = " & slcdFuncao
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpFuncao)) = 0 Then
                If Not snpFuncao.EOF Then
                    CI_FUNCAOCARGO = Val(snpFuncao!cdFuncao.Value)
                Else
                    snpFuncao.Close()
                    Exit Function
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Follows employee, then CARGOFUNCAO (position and function), then GRUPOCBOCARGO, and returns
    ''' the description of the occupation group. Any step without a row returns "".
    ''' </summary>
    Public Function CI_GRUPOCBOFUNCAOCARGO() As String

        Dim snpFuncao, snpFuncionario, snpCargoFuncao, snpCBOCargoFuncao As VBLibrary.DAORecordset
        Dim slcdFuncao, sCdCargo, sCdCBOCargo, sCdGrupoCBOCargo As Short
        Dim sCdFuncao As String

        CI_GRUPOCBOFUNCAOCARGO = ""


        ' OBTER DADOS DO FUNCIONARIO
        glbSQL = "SELECT * FROM FUNCIONARIO"
        glbSQL = glbSQL & " WHERE cdMatricula = " & fd_cdMatricula
        glbSQL = glbSQL & " AND sqContrato = " & fd_sqContrato

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpFuncionario)) = 0 Then
            If Not snpFuncionario.EOF Then
                slcdFuncao = snpFuncionario!cdFuncaoCargo.Value
                sCdCargo = snpFuncionario!cdCargo.Value

            Else
                snpFuncionario.Close()
                Exit Function
            End If

            '  OBTER FUNCAO 
            glbSQL = "SELECT * FROM CARGOFUNCAO"
            glbSQL = glbSQL & " WHERE Cdcargo = " & sCdCargo
            glbSQL = glbSQL & " AND  Cdfuncao = " & slcdFuncao
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpCargoFuncao)) = 0 Then
                If Not snpCargoFuncao.EOF Then
                    sCdCBOCargo = snpCargoFuncao!CdCboFuncao.Value
                    ' Only the group code feeds the next query; the group description is looked up
                    ' by it alone.
                    sCdGrupoCBOCargo = snpCargoFuncao!CdGrupoCboFuncao.Value

                Else
                    snpFuncionario.Close()
                    snpCargoFuncao.Close()
                    Exit Function
                End If

                '  OBTER Grupo CBOFuncao 
                glbSQL = "SELECT dsGrupoCboCargo FROM GRUPOCBOCARGO"
                glbSQL = glbSQL & " WHERE cdGrupoCboCargo = " & sCdGrupoCBOCargo
                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpCBOCargoFuncao)) = 0 Then
                    If Not snpCBOCargoFuncao.EOF Then
                        CI_GRUPOCBOFUNCAOCARGO = snpCBOCargoFuncao!dsGrupoCboCargo.Value
                    Else
                        snpCBOCargoFuncao.Close()
                        snpCargoFuncao.Close()
                        snpFuncionario.Close()
                        Exit Function
                    End If
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Follows the same chain as CI_GRUPOCBOFUNCAOCARGO but returns the occupation description from
    ''' CboCargo. It returns "0" when the employee has no function and "" when a later lookup finds
    ''' nothing.
    ''' </summary>
    Public Function CI_CBOFUNCAOCARGO() As String

        Dim snpFuncao, snpFuncionario, snpCargoFuncao, snpCBOCargoFuncao As VBLibrary.DAORecordset
        Dim slcdFuncao, sCdCargo, sCdCBOCargo, sCdGrupoCBOCargo As Short
        Dim sCdFuncao As String

        CI_CBOFUNCAOCARGO = ""


        ' OBTER DADOS DO FUNCIONARIO
        glbSQL = "SELECT * FROM FUNCIONARIO"
        glbSQL = glbSQL & " WHERE cdMatricula = " & fd_cdMatricula
        glbSQL = glbSQL & " AND sqContrato = " & fd_sqContrato

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpFuncionario)) = 0 Then
            If Not snpFuncionario.EOF Then
                ' A blank function code returns "0" at once, before the position is read.
                If Trim(snpFuncionario!cdFuncaoCargo.Value) <> "" Then
                    slcdFuncao = snpFuncionario!cdFuncaoCargo.Value
                Else
                    CI_CBOFUNCAOCARGO = "0"
                    snpFuncionario.Close()
                    Exit Function
                End If

                sCdCargo = snpFuncionario!cdCargo.Value

            Else
                snpFuncionario.Close()
                Exit Function
            End If

            '  OBTER FUNCAO 
            glbSQL = "SELECT * FROM CARGOFUNCAO"
            glbSQL = glbSQL & " WHERE Cdcargo = " & sCdCargo
            glbSQL = glbSQL & " AND  Cdfuncao = " & slcdFuncao
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpCargoFuncao)) = 0 Then
                If Not snpCargoFuncao.EOF Then
                    sCdCBOCargo = snpCargoFuncao!CdCboFuncao.Value
                    sCdGrupoCBOCargo = snpCargoFuncao!CdGrupoCboFuncao.Value


                Else
                    snpFuncionario.Close()
                    snpCargoFuncao.Close()


                    Exit Function
                End If


                '  OBTER CBOFuncao 
                glbSQL = "SELECT dsCboCargo FROM CboCargo"
                ' CboCargo is keyed by group and occupation code together, so both values from
                ' CARGOFUNCAO are needed.
                glbSQL = glbSQL & " WHERE cdGrupoCboCargo = " & sCdGrupoCBOCargo
                glbSQL = glbSQL & " AND cdCboCargo = " & sCdCBOCargo
                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpCBOCargoFuncao)) = 0 Then


                    If Not snpCBOCargoFuncao.EOF Then

                        CI_CBOFUNCAOCARGO = snpCBOCargoFuncao!dsCboCargo.Value


                    Else
                        snpCBOCargoFuncao.Close()
                        snpCargoFuncao.Close()
                        snpFuncionario.Close()

                        Exit Function
                    End If
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Lets the user choose a functional indicator from a dialog and returns its code. It returns 0
    ''' when the choice is cancelled or the field check fails. The dialog is shown only when more
    ''' than one indicator exists.
    ''' </summary>
    Public Function zzzConsultaIndicadorFuncional(ByVal partpTipoDocumento As Short, ByVal parnrDocumento As Short, ByVal parNrQuery As Short) As Short

        Dim sql As String
        Dim sntIndicador As VBLibrary.DAORecordset
        zzzConsultaIndicadorFuncional = 0

        sql = "select * from IndicadorFuncional"
        If (Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, sntIndicador)) = 0 Then
            sntIndicador.MoveFirst()
            ' With one indicator or none, no dialog is shown and 0 is returned.
            If sntIndicador.RecordCount > 1 Then

                If funConsisteFd_FormatoDocumentoCampoQuery(partpTipoDocumento, parnrDocumento, parNrQuery) Then
                    VB6Methods.DoEvents6()

                    'Monta SQL
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Selecione Indicador Funcional"

                    glbNomeTabela = "IndicadorFuncional"
                    glbCampo = "[cdIndicador][DsIndicador]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdIndicador dsIndicador"

                    glbSQL = "select * from IndicadorFuncional"
                    glbSQL = glbSQL & " order by cdIndicador"

                    ' The user's choice comes back in glbItemSelect; an empty value means nothing
                    ' was picked.
                    Call supConsultaTabela("", Nothing)

                    ' glbRetorno lists cdIndicador first, so the single supRetiraRetorno call
                    ' yields the indicator code. glbItemSelect is then reset to Null so later
                    ' callers do not see a stale selection.
                    If glbItemSelect <> "" Then
                        zzzConsultaIndicadorFuncional = supRetiraRetorno()
                        glbItemSelect = VB6VariantMethods.Null6
                    End If
                End If

                ' The mouse pointer is put back to default whether or not the field check passed.
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                sntIndicador.Close()

            End If
        End If

    End Function

End Module

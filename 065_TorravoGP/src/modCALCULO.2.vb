' Copies values computed in GPSFuncionarios onto the VlMensal column of matching FichaFinanceira
' rows for the calculation competence date. The sub first reads a payment flag from the company's
' FPAS installation record. Unless a general run is requested, it then collects the branches and
' tomadores of the selected contracts into IN lists. Finally it runs three UPDATE statements, for
' vlEmpresa, vlRat and vlOutrasEntidades, each narrowed by those lists. The calculation type, date
' and database handles are module globals that must be set before the call.
Option Strict Off
Option Explicit On

Imports Torravo.SUControls
Imports Torravo.SULIBRARY
Imports Torravo.GP.DAO
Imports VBLibrary

Partial Public Module modCALCULO

    ''' <summary>
    ''' PTabelaSelecaoCalculo is pasted into the SQL as a table name and must hold cdMatricula and
    ''' sqContrato. PTipoCalculo is read only by the selection query when GlcTipoCalculo is 6; the
    ''' updates always use GlcTipoCalculo.
    ''' </summary>
    Public Sub AtualizaValorCaculadoGPS(ByVal PGeral As Short, ByVal PTabelaSelecaoCalculo As String, ByVal PTipoCalculo As Short)
        Dim Rst As DAORecordset
        Dim vSQL As String = ""
        Dim vTodos As Short
        Dim vWhere As String = ""
        Dim vDesonerado As Short
        Dim vWhereTomador As String = ""

        ' Only calculation type 6 filters the selection by the exact PTipoCalculo; every other
        ' type takes GPSFuncionarios rows of types 1 and 9.
        If GlcTipoCalculo = 6 Then
            vTodos = -1
        Else
            vTodos = 0
        End If

        vDesonerado = 0

        ' TOP 1 reads just the first matching installation. With no row, vDesonerado stays 0 and
        ' branches are never filtered.
        vSQL = "SELECT TOP 1 inPagamento FROM instalacaofpas,Empresa"
        vSQL = vSQL & " WHERE Empresa.nrInscricao = InstalacaoFPAS.nrInscricao"
        vSQL = vSQL & " AND Empresa.tpInscricao = InstalacaoFPAS.tpInscricao"
        vSQL = vSQL & " AND tpAtividade = 'N'"

        ' If this read fails, the sub returns before any update runs.
        If Not supCreateRecordset(vSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, Rst) Then
            Exit Sub
        End If

        If Not Rst.EOF Then
            ' Only "F" sets -1. That makes every later If vDesonerado true, which adds the
            ' cdFilial filter to each update.
            If Rst("inPagamento").Value = "F" Then
                vDesonerado = -1
            End If
        End If
        Rst.Close()

        ' Not works bitwise on this Short, so only -1 skips the block. Then both filter strings
        ' stay empty and the updates cover every contract.
        If Not PGeral Then
            vSQL = "SELECT DISTINCT cdfilial,cdTomador,inAutonomo FROM GPSFuncionarios, " & PTabelaSelecaoCalculo
            vSQL = vSQL & " WHERE " & PTabelaSelecaoCalculo & ".cdMatricula = GPSFuncionarios.cdMatricula"
            vSQL = vSQL & " AND " & PTabelaSelecaoCalculo & ".sqContrato = GPSFuncionarios.sqContrato"
            If vTodos Then
                vSQL = vSQL & " AND GPSFuncionarios.tpcalculo = " & CStr(PTipoCalculo)
            Else
                vSQL = vSQL & " AND GPSFuncionarios.tpcalculo IN(1,9)"
            End If

            If Not supCreateRecordset(vSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, Rst) Then
                Exit Sub
            End If
            ' The leading 0 keeps each list valid when the query returns no rows: " AND cdFilial
            ' IN(0," trims to " AND cdFilial IN(0)".
            vWhere = " AND cdFilial IN(0,"
            vWhereTomador = " AND cdTomador IN(0,"
            While Not Rst.EOF
                ' Branches are collected only for the flagged case; otherwise vWhere keeps just 0
                ' and is never appended.
                If vDesonerado Then
                    vWhere = vWhere & (Rst("cdFilial").Value & ",")
                End If
                vWhereTomador = vWhereTomador & (Rst("cdTomador").Value & ",")
                Rst.MoveNext()
            End While
            Rst.Close()
            ' This drops the trailing comma. With tomadores 7, 7 and 12, the list becomes " AND
            ' cdTomador IN(0,7,7,12)". Repeats from DISTINCT rows that differ in cdfilial or
            ' inAutonomo are harmless inside IN.
            vWhere = Mid(vWhere, 1, VB6Methods.Len6(vWhere) - 1) & ")"
            vWhereTomador = Mid(vWhereTomador, 1, VB6Methods.Len6(vWhereTomador) - 1) & ")"
        End If

        ' The scalar subquery takes the value from the GPSFuncionarios row of the same contract
        ' and calculation type.
        glbSQL = "Update FichaFinanceira set VlMensal = "
        glbSQL = glbSQL & " (Select vlEmpresa from GPSFuncionarios"
        glbSQL = glbSQL & " where GPSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
        glbSQL = glbSQL & " and GPSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
        glbSQL = glbSQL & " and tpCalculo = " & CStr(GlcTipoCalculo)
        glbSQL = glbSQL & " )"
        glbSQL = glbSQL & " where tpCalculo = " & CStr(GlcTipoCalculo)
        ' These two NOT EXISTS clauses leave out any contract that also has a GPSFuncionarios row
        ' of type 1 or 2.
        glbSQL = glbSQL & " and not exists(Select cdMatricula from GPSFuncionarios"
        glbSQL = glbSQL & " where GPSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
        glbSQL = glbSQL & " and GPSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
        glbSQL = glbSQL & " and tpCalculo = 1)"
        glbSQL = glbSQL & " and not exists(Select cdMatricula from GPSFuncionarios"
        glbSQL = glbSQL & " where GPSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
        glbSQL = glbSQL & " and GPSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
        glbSQL = glbSQL & " and tpCalculo = 2)"
        ' The date is written month-first between # delimiters, as a Jet/Access date literal.
        glbSQL = glbSQL & " and dtCompetencia =#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
        '------ Patronal
        If GlcTipoCalculo = 9 Then
            ' Type 9 writes into verba 1075; every other type writes into 1354.
            glbSQL = glbSQL & " and cdVerba = 1075"
        Else
            glbSQL = glbSQL & " and cdVerba = 1354"
        End If
        ' The branch and tomador filters go inside this EXISTS, so they limit which contracts
        ' qualify, not the value copied.
        glbSQL = glbSQL & " and exists(Select cdMatricula from GPSFuncionarios"
        glbSQL = glbSQL & " where GPSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
        glbSQL = glbSQL & " and GPSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
        glbSQL = glbSQL & " and tpCalculo = " & CStr(GlcTipoCalculo)
        If vDesonerado Then
            glbSQL = glbSQL & vWhere
        End If
        ' In a general run this string is empty and nothing is added.
        glbSQL = glbSQL & vWhereTomador
        glbSQL = glbSQL & " )"
        ' Acao runs the statement as an action query. On failure the sub exits, and the RAT and
        ' other-entities updates are not run.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Acao, glbPlataforma) Then
            Exit Sub
        End If
        ' This has the same shape as the update above but copies vlRat into its own verbas.
        glbSQL = "Update FichaFinanceira set VlMensal = "
        glbSQL = glbSQL & " (Select vlRat from GPSFuncionarios"
        glbSQL = glbSQL & " where GPSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
        glbSQL = glbSQL & " and GPSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
        glbSQL = glbSQL & " and tpCalculo = " & CStr(GlcTipoCalculo)
        glbSQL = glbSQL & " )"
        glbSQL = glbSQL & " where tpCalculo = " & CStr(GlcTipoCalculo)
        glbSQL = glbSQL & " and not exists(Select cdMatricula from GPSFuncionarios"
        glbSQL = glbSQL & " where GPSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
        glbSQL = glbSQL & " and GPSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
        glbSQL = glbSQL & " and tpCalculo = 1)"
        glbSQL = glbSQL & " and not exists(Select cdMatricula from GPSFuncionarios"
        glbSQL = glbSQL & " where GPSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
        glbSQL = glbSQL & " and GPSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
        glbSQL = glbSQL & " and tpCalculo = 2)"
        glbSQL = glbSQL & " and dtCompetencia =#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
        '--- RAT
        If GlcTipoCalculo = 9 Then
            glbSQL = glbSQL & " and cdVerba = 1347"
        Else
            glbSQL = glbSQL & " and cdVerba = 1355"
        End If
        glbSQL = glbSQL & " and exists(Select cdMatricula from GPSFuncionarios"
        glbSQL = glbSQL & " where GPSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
        glbSQL = glbSQL & " and GPSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
        glbSQL = glbSQL & " and tpCalculo = " & CStr(GlcTipoCalculo)
        If vDesonerado Then
            glbSQL = glbSQL & vWhere
        End If
        glbSQL = glbSQL & vWhereTomador
        glbSQL = glbSQL & " )"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Acao, glbPlataforma) Then
            Exit Sub
        End If

        ' Both verbas in the IN list below receive the same vlOutrasEntidades value.
        glbSQL = "Update FichaFinanceira set VlMensal = "
        glbSQL = glbSQL & " (Select vlOutrasEntidades from GPSFuncionarios"
        glbSQL = glbSQL & " where GPSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
        glbSQL = glbSQL & " and GPSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
        glbSQL = glbSQL & " and tpCalculo = " & CStr(GlcTipoCalculo)
        glbSQL = glbSQL & " )"
        glbSQL = glbSQL & " where tpCalculo = " & CStr(GlcTipoCalculo)
        glbSQL = glbSQL & " and not exists(Select cdMatricula from GPSFuncionarios"
        glbSQL = glbSQL & " where GPSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
        glbSQL = glbSQL & " and GPSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
        glbSQL = glbSQL & " and tpCalculo = 1)"
        glbSQL = glbSQL & " and not exists(Select cdMatricula from GPSFuncionarios"
        glbSQL = glbSQL & " where GPSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
        glbSQL = glbSQL & " and GPSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
        glbSQL = glbSQL & " and tpCalculo = 2)"
        glbSQL = glbSQL & " and dtCompetencia =#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
        If GlcTipoCalculo = 9 Then
            glbSQL = glbSQL & " and cdVerba in(1258,1259)"
        Else
            glbSQL = glbSQL & " and cdVerba in(1356,1357)"
        End If
        glbSQL = glbSQL & " and exists(Select cdMatricula from GPSFuncionarios"
        glbSQL = glbSQL & " where GPSFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
        glbSQL = glbSQL & " and GPSFuncionarios.sqContrato = FichaFinanceira.sqContrato"
        glbSQL = glbSQL & " and tpCalculo = " & CStr(GlcTipoCalculo)
        If vDesonerado Then
            glbSQL = glbSQL & vWhere
        End If
        glbSQL = glbSQL & vWhereTomador
        glbSQL = glbSQL & " )"
        ' This is the last update. A failure here only ends the sub early, and the two earlier
        ' statements have already run.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Acao, glbPlataforma) Then
            Exit Sub
        End If

    End Sub

End Module

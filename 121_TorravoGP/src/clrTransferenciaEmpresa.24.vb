' Keeps a set of grids in step with the arrays behind them, and looks up employee, company, filial
' and transport data with read-only queries. The row routines pick one of sixteen glf...Corr
' arrays and its grid by cboTabelas.ListIndex, and set the grid's row count to the array's upper
' bound, so the array must be grown or reset through these routines. LeFuncionario and
' LeFuncionarioDestino copy employee data into glf fields of the class. The Leitura functions each
' return one column of the first matching row, or an empty string when the recordset cannot be
' created or no row matches. Each recordset that is created is closed in a Finally block, so it is
' released even when a read throws.
Imports Torravo.GP.Comum
Imports System.Linq
Imports SULibrary.CAMPOS
Imports SULibrary.modSUSQL
Imports SULibrary.modDML
Imports SULibrary.modSUGRID
Imports GP.CAMPOS
Imports GP.modCONTROLES
Imports System.Security
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.DAO

Partial Public Class clrTransferenciaEmpresa
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Appends one empty element to the array chosen by cboTabelas.ListIndex and sets its grid's
    ''' row count to the new upper bound: an array with upper bound 3 becomes 0 to 4 and the grid
    ''' gets 4 rows. ReDim Preserve keeps the earlier elements. Cases 0 and 11 share trgCorr1 and
    ''' most other cases share TrgCorr, so that grid shows whichever table is selected. A ListIndex
    ''' outside 0 to 15, such as -1 with nothing chosen, matches no case and changes nothing.
    ''' </summary>
    Private Sub IncluiNovaLinhaCorr()

        Select Case cboTabelas.ListIndex

            Case 0
                ReDim Preserve glfBairroCorr(UBound6(glfBairroCorr, 1) + 1)
                Me.trgCorr1.Rows = UBound6(glfBairroCorr, 1)

            Case 1
                ReDim Preserve GlfEscalaCorr(UBound6(GlfEscalaCorr, 1) + 1)
                Me.TrgCorr.Rows = UBound6(GlfEscalaCorr, 1)

            Case 2
                ReDim Preserve glfFaixaCorr(UBound6(glfFaixaCorr, 1) + 1)
                Me.trgFaixa.Rows = UBound6(glfFaixaCorr, 1)

            Case 3
                ReDim Preserve glfTempoCorr(UBound6(glfTempoCorr, 1) + 1)
                Me.TrgCorr.Rows = UBound6(glfTempoCorr, 1)

            Case 4
                ReDim Preserve glfFaltaCorr(UBound6(glfFaltaCorr, 1) + 1)
                Me.TrgCorr.Rows = UBound6(glfFaltaCorr, 1)

            Case 5
                ReDim Preserve glfFilialCorr(UBound6(glfFilialCorr, 1) + 1)
                Me.TrgCorr.Rows = UBound6(glfFilialCorr, 1)

            Case 6
                ReDim Preserve glfFundoCorr(UBound6(glfFundoCorr, 1) + 1)
                Me.TrgCorr.Rows = UBound6(glfFundoCorr, 1)

            Case 7
                ReDim Preserve glfHorarioCorr(UBound6(glfHorarioCorr, 1) + 1)
                Me.TrgCorr.Rows = UBound6(glfHorarioCorr, 1)

            Case 8
                ReDim Preserve glfPeriodoCorr(UBound6(glfPeriodoCorr, 1) + 1)
                Me.trgPeriodo.Rows = UBound6(glfPeriodoCorr, 1)

            Case 9
                ReDim Preserve glfLinhaCorr(UBound6(glfLinhaCorr, 1) + 1)
                trgLinhaTrans.Rows = UBound6(glfLinhaCorr, 1)

            Case 10
                ReDim Preserve glfLocalCorr(UBound6(glfLocalCorr, 1) + 1)
                Me.TrgCorr.Rows = UBound6(glfLocalCorr, 1)

            Case 11
                ReDim Preserve glfLogradCorr(UBound6(glfLogradCorr, 1) + 1)
                Me.trgCorr1.Rows = UBound6(glfLogradCorr, 1)

            Case 12
                ReDim Preserve glfSindicatoCorr(UBound6(glfSindicatoCorr, 1) + 1)
                Me.TrgCorr.Rows = UBound6(glfSindicatoCorr, 1)

            Case 13
                ReDim Preserve glfTipoFeriasCorr(UBound6(glfTipoFeriasCorr, 1) + 1)
                Me.TrgCorr.Rows = UBound6(glfTipoFeriasCorr, 1)

            Case 14
                ReDim Preserve glfVinculoEmprCorr(UBound6(glfVinculoEmprCorr, 1) + 1)
                Me.TrgCorr.Rows = UBound6(glfVinculoEmprCorr, 1)

            Case 15
                ReDim Preserve glfVerbaCorr(UBound6(glfVerbaCorr, 1) + 1)
                Me.TrgCorr.Rows = UBound6(glfVerbaCorr, 1)

        End Select

    End Sub


    ''' <summary>
    ''' Grows glfFaixaCorr by one and sizes trgFaixa to its new upper bound, exactly as case 2 of
    ''' IncluiNovaLinhaCorr does.
    ''' </summary>
    Private Sub IncluiNovaLinhaFaixa()

        ReDim Preserve glfFaixaCorr(UBound6(glfFaixaCorr, 1) + 1)
        Me.trgFaixa.Rows = UBound6(glfFaixaCorr, 1)

    End Sub


    ''' <summary>
    ''' Grows glfFilial by one element and matches TrgFilial's row count to it. It then sets the
    ''' four origin and destination local and filial codes back to 0, so any later reader of those
    ''' fields sees 0 until they are filled again.
    ''' </summary>
    Private Sub IncluiNovaLinhaFilial()

        ReDim Preserve glfFilial(UBound6(glfFilial, 1) + 1)
        Me.TrgFilial.Rows = UBound6(glfFilial, 1)


        glfCdLocalOrigemCorr = 0
        glfCdFilialOrigemCorr = 0
        glfCdLocalDestinoCorr = 0
        glfCdFilialDestinoCorr = 0


    End Sub


    ''' <summary>
    ''' Same steps as IncluiNovaLinhaFilial, but for glfLotacao and trgLotacao, including the reset
    ''' of the four shared origin and destination codes.
    ''' </summary>
    Private Sub IncluiNovaLinhaLotacao()

        ReDim Preserve glfLotacao(UBound6(glfLotacao, 1) + 1)
        Me.trgLotacao.Rows = UBound6(glfLotacao, 1)


        glfCdLocalOrigemCorr = 0
        glfCdFilialOrigemCorr = 0
        glfCdLocalDestinoCorr = 0
        glfCdFilialDestinoCorr = 0


    End Sub


    ''' <summary>
    ''' Grows glfMatricula by one and matches TrgMatricula's row count to it. Unlike the Filial and
    ''' Lotacao versions, it leaves the origin and destination codes as they are.
    ''' </summary>
    Private Sub IncluiNovaLinhaMatricula()

        ReDim Preserve glfMatricula(UBound6(glfMatricula, 1) + 1)
        Me.TrgMatricula.Rows = UBound6(glfMatricula, 1)

    End Sub


    ''' <summary>
    ''' Resets the selected table's array with ReDim without Preserve, which drops every earlier
    ''' element and leaves only element 0. It then clears the matching grid and sets its row count
    ''' to that upper bound, 0. As in IncluiNovaLinhaCorr, a ListIndex outside 0 to 15 does nothing.
    ''' </summary>
    Private Sub InicializaArrays()

        Select Case Me.cboTabelas.ListIndex

            Case 0
                ReDim Me.glfBairroCorr(0)

                Me.trgCorr1.Clear()
                Me.trgCorr1.Rows = UBound6(glfBairroCorr, 1)

                If UBound6(glfBairroCorr, 1) > 0 Then
                    Call supTGPosicionaUltimaLinha(Me.trgCorr1)
                End If

            Case 1
                ReDim Me.GlfEscalaCorr(0)

                Me.TrgCorr.Clear()
                Me.TrgCorr.Rows = UBound6(GlfEscalaCorr, 1)

                If UBound6(GlfEscalaCorr, 1) > 0 Then
                    Call supTGPosicionaUltimaLinha(Me.TrgCorr)
                End If

            Case 2
                ReDim Me.glfFaixaCorr(0)

                Me.trgFaixa.Clear()
                Me.trgFaixa.Rows = UBound6(glfFaixaCorr, 1)

                If UBound6(glfFaixaCorr, 1) > 0 Then
                    Call supTGPosicionaUltimaLinha(Me.trgFaixa)
                End If

            Case 3
                ReDim Me.glfTempoCorr(0)

                Me.TrgCorr.Clear()
                Me.TrgCorr.Rows = UBound6(glfTempoCorr, 1)

                If UBound6(glfTempoCorr, 1) > 0 Then
                    Call supTGPosicionaUltimaLinha(Me.TrgCorr)
                End If

            Case 4
                ReDim Me.glfFaltaCorr(0)

                Me.TrgCorr.Clear()
                Me.TrgCorr.Rows = UBound6(glfFaltaCorr, 1)

                If UBound6(glfFaltaCorr, 1) > 0 Then
                    Call supTGPosicionaUltimaLinha(Me.TrgCorr)
                End If

            Case 5
                ReDim Me.glfFilialCorr(0)

                Me.TrgCorr.Clear()
                Me.TrgCorr.Rows = UBound6(glfFilialCorr, 1)

                If UBound6(glfFilialCorr, 1) > 0 Then
                    Call supTGPosicionaUltimaLinha(Me.TrgCorr)
                End If

            Case 6
                ReDim Me.glfFundoCorr(0)

                Me.TrgCorr.Clear()
                Me.TrgCorr.Rows = UBound6(glfFundoCorr, 1)

                If UBound6(glfFundoCorr, 1) > 0 Then
                    Call supTGPosicionaUltimaLinha(Me.TrgCorr)
                End If

            Case 7
                ReDim Me.glfHorarioCorr(0)

                Me.TrgCorr.Clear()
                Me.TrgCorr.Rows = UBound6(glfHorarioCorr, 1)

                If UBound6(glfHorarioCorr, 1) > 0 Then
                    Call supTGPosicionaUltimaLinha(Me.TrgCorr)
                End If

            Case 8
                ReDim Me.glfPeriodoCorr(0)

                Me.trgPeriodo.Clear()
                Me.trgPeriodo.Rows = UBound6(glfPeriodoCorr, 1)

                If UBound6(glfPeriodoCorr, 1) > 0 Then
                    Call supTGPosicionaUltimaLinha(Me.trgPeriodo)
                End If

            Case 9
                ReDim Me.glfLinhaCorr(0)

                Me.trgLinhaTrans.Clear()
                Me.trgLinhaTrans.Rows = UBound6(glfLinhaCorr, 1)

                If UBound6(glfLinhaCorr, 1) > 0 Then
                    Call supTGPosicionaUltimaLinha(Me.trgLinhaTrans)
                End If

            Case 10
                ReDim Me.glfLocalCorr(0)

                Me.TrgCorr.Clear()
                Me.TrgCorr.Rows = UBound6(glfLocalCorr, 1)

                If UBound6(glfLocalCorr, 1) > 0 Then
                    Call supTGPosicionaUltimaLinha(Me.TrgCorr)
                End If

            Case 11
                ReDim Me.glfLogradCorr(0)

                Me.trgCorr1.Clear()
                Me.trgCorr1.Rows = UBound6(glfLogradCorr, 1)

                If UBound6(glfLogradCorr, 1) > 0 Then
                    Call supTGPosicionaUltimaLinha(Me.trgCorr1)
                End If

            Case 12
                ReDim Me.glfSindicatoCorr(0)

                Me.TrgCorr.Clear()
                Me.TrgCorr.Rows = UBound6(glfSindicatoCorr, 1)

                If UBound6(glfSindicatoCorr, 1) > 0 Then
                    Call supTGPosicionaUltimaLinha(Me.TrgCorr)
                End If

            Case 13
                ReDim Me.glfTipoFeriasCorr(0)

                Me.TrgCorr.Clear()
                Me.TrgCorr.Rows = UBound6(glfTipoFeriasCorr, 1)

                If UBound6(glfTipoFeriasCorr, 1) > 0 Then
                    Call supTGPosicionaUltimaLinha(Me.TrgCorr)
                End If

            Case 14
                ReDim Me.glfVinculoEmprCorr(0)

                Me.TrgCorr.Clear()
                Me.TrgCorr.Rows = UBound6(glfVinculoEmprCorr, 1)

                If UBound6(glfVinculoEmprCorr, 1) > 0 Then
                    Call supTGPosicionaUltimaLinha(Me.TrgCorr)
                End If

            Case 15
                ReDim Me.glfVerbaCorr(0)

                Me.TrgCorr.Clear()
                Me.TrgCorr.Rows = UBound6(glfVerbaCorr, 1)

                If UBound6(glfVerbaCorr, 1) > 0 Then
                    Call supTGPosicionaUltimaLinha(Me.TrgCorr)
                End If

        End Select

    End Sub


    ''' <summary>
    ''' Loads the origin employee's person, local, filial and admission date from the company
    ''' database in glbDataBaseEmpresa, keyed by glfCdMatricula and glfSqContrato, which must be set
    ''' first. Both keys are concatenated straight into the SQL without quotes, so they must hold
    ''' numeric values. If the recordset cannot be created, or no row matches, the four glf fields
    ''' keep whatever values they held before.
    ''' </summary>
    Private Sub LeFuncionario()
        Dim rsFunc As DAORecordset

        'rotinas usadas em todas as opções
        If Not supCreateRecordset("SELECT TOP 1 CdLocal, CdFilial, DtAdmissao, cdPessoa FROM Funcionario " &
                              "WHERE CdMatricula = " & glfCdMatricula &
                              " AND SqContrato = " & glfSqContrato, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSomenteLeitura, glbPlataforma, rsFunc) Then
            Exit Sub
        End If

        Try

            ' TOP 1 limits the query to one row, so only that row can supply the fields.
            If Not rsFunc.EOF Then
                glfCdPessoaOrigem = rsFunc("cdPessoa").Value
                glfCdLocalOrigem = rsFunc("cdlocal").Value
                glfCdFilialOrigem = rsFunc("cdFilial").Value
                glfDtAdmissao = rsFunc("dtAdmissao").Value
            End If

        Finally

            ' Runs whether or not a field assignment throws, so a recordset that was created is
            ' closed in every path.
            rsFunc.Close()

        End Try

    End Sub


    ''' <summary>
    ''' Looks up the same kind of employee row in the destination database held in
    ''' glfDatabaseEmpresaDestino, keyed this time by glbCdMatricula and glbSqContrato, and keeps
    ''' only cdPessoa.
    ''' </summary>
    Private Sub LeFuncionarioDestino()
        Dim rsFunc As DAORecordset

        'rotinas usadas em todas as opções
        If Not supCreateRecordset(String.Format(
            "SELECT TOP 1 
            	CdLocal
            	,CdFilial
            	,DtAdmissao
            	,cdPessoa
            FROM Funcionario
            WHERE CdMatricula = {0}
            	AND SqContrato = {1}", glbCdMatricula, glbSqContrato),
            0,
            glfDatabaseEmpresaDestino,
            glfDataBaseEmpresaDestinoODBC,
            TipoSomenteLeitura,
            glbPlataforma,
            rsFunc) Then

            ' On a failed query, glfCdPessoaDestino1 keeps its previous value instead of being set
            ' to 0.
            Exit Sub
        End If

        Try

            ' When the destination has no matching employee, glfCdPessoaDestino1 becomes 0, so 0
            ' stands for an absent person.
            If Not rsFunc.EOF Then
                glfCdPessoaDestino1 = rsFunc("cdPessoa").Value
            Else
                glfCdPessoaDestino1 = 0
            End If

        Finally

            rsFunc.Close()

        End Try

    End Sub


    ''' <summary>
    ''' Returns the DsCargo text for a cargo code from the databases passed in, so the caller
    ''' chooses which company's Cargo table is read.
    ''' </summary>
    Private Function LeituraCargo(pCargo As Double, PEmpresa As DAODatabase, PEmpresaODBC As DAODatabase) As String
        Dim rsTemp As DAORecordset

        If Not supCreateRecordset("SELECT TOP 1 DsCargo FROM Cargo where CdCargo = " & Val(pCargo), 0,
                     PEmpresa, PEmpresaODBC,
                     TipoSomenteLeitura, glbPlataforma, rsTemp) Then

            Return ""

        End If

        ' A Return inside Try still runs the Finally block, so the recordset is closed before the
        ' value goes back; every Leitura function below follows the same pattern.
        Try

            If Not rsTemp.EOF Then
                Return rsTemp("dsCargo").Value

            End If

        Finally

            rsTemp.Close()

        End Try

        ' Reached only when the query ran but found no cargo. A failed query already returned the
        ' same empty string, so callers cannot tell the two cases apart.
        Return ""

    End Function


    ''' <summary>
    ''' Reads the company name from RolEmpresas in the main database glbDatabase, not the
    ''' per-company one, and returns an empty string when no company has that code.
    ''' </summary>
    Private Function LeituraEmpresa(PEmpresa As Short) As String
        Dim rsTemp As DAORecordset

        If Not supCreateRecordset("SELECT TOP 1 NaEmpresa FROM RolEmpresas WHERE cdEmpresa = " & PEmpresa, 0,
                     glbDatabase, glbDataBaseODBC,
                     TipoSomenteLeitura, glbPlataforma, rsTemp) Then

            Return ""

        End If

        Try

            If Not rsTemp.EOF Then
                Return rsTemp("naEmpresa").Value

            End If

        Finally

            rsTemp.Close()

        End Try

        Return ""

    End Function


    ''' <summary>
    ''' Returns nmFilial for a filial code from the destination database. SELECT * fetches every
    ''' column although only nmFilial is read, and the first row returned supplies the name.
    ''' </summary>
    Private Function LeituraFilialDestino(PFilial As Short) As String
        Dim rsTemp As DAORecordset

        If Not supCreateRecordset(String.Format(
                              "SELECT * FROM Filial WHERE CdFilial = {0}",
                              PFilial), 0,
                     glfDatabaseEmpresaDestino,
                     glfDataBaseEmpresaDestinoODBC,
                     TipoSomenteLeitura, glbPlataforma, rsTemp) Then

            Return ""

        End If

        Try

            If Not rsTemp.EOF Then
                Return rsTemp("nmFilial").Value

            End If

        Finally

            rsTemp.Close()

        End Try

        Return ""

    End Function


    Private Sub LeituraInstalacaoGeral()
        Dim rsTemp As DAORecordset

        If Not supCreateRecordset("SELECT * FROM InstalacaoValeTransporte", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSomenteLeitura, glbPlataforma, rsTemp) Then
            Return

        End If

        ' Set to -1, VB's True, only after the recordset opens; if creation fails, the field keeps
        ' its old value. It stays -1 when the table is empty or cdLotacao is null.
        glfInstalaValeGeral = -1

        Try

            If Not rsTemp.EOF Then
                If Not IsNull(rsTemp("cdLotacao").Value) Then
                    ' Takes the result of comparing cdLotacao with a single space: True when the
                    ' stored value is exactly one space, and False for any other value.
                    glfInstalaValeGeral = (rsTemp("cdLotacao").Value = " ")

                End If

            End If

        Finally

            rsTemp.Close()

        End Try

    End Sub


    ''' <summary>
    ''' Returns dtRefPeriodo when LinhaPeriodo has a row for the given date, or an empty string
    ''' otherwise, so callers can use it as an existence check. Format6 rewrites PData as
    ''' month/day/year text, which is quoted in the SQL, and the query runs against
    ''' glbDataBaseEmpresa.
    ''' </summary>
    Private Function LeituraLinhaPeriodoData(PData As String, PDataBase As DAODatabase) As String
        Dim rsTemp As DAORecordset

        If Not supCreateRecordset(String.Format(
            "SELECT dtRefPeriodo
            FROM LinhaPeriodo
            WHERE dtRefPeriodo = '{0}'", Format6(PData, "mm/dd/yyyy", 0, 0)), 0,
                     glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                     TipoSomenteLeitura, glbPlataforma, rsTemp) Then

            Return ""

        End If

        Try

            If Not rsTemp.EOF Then
                Return rsTemp("DtRefPeriodo").Value

            End If

        Finally

            rsTemp.Close()

        End Try

        Return ""

    End Function


    ''' <summary>
    ''' Narrows the LinhaPeriodo check to a date plus a transport company and returns
    ''' cdEmpresaTransp when such a row exists. The Linha, Periodo and Lotacao variants below each
    ''' add one more key column to the WHERE clause, so checking them in order shows the first key
    ''' column that has no match.
    ''' </summary>
    Private Function LeituraLinhaPeriodoEmpresa(PData As String, PEmpresa As Short, PDataBase As DAODatabase) As String
        Dim rsTemp As DAORecordset

        If Not supCreateRecordset(String.Format(
            "SELECT cdEmpresaTransp
            FROM LinhaPeriodo
            WHERE dtRefPeriodo = '{0}'
            	AND cdEmpresaTransp = {1}", Format6(PData, "mm/dd/yyyy", 0, 0), PEmpresa), 0,
                     glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                     TipoSomenteLeitura, glbPlataforma, rsTemp) Then

            Return ""

        End If

        Try

            If Not rsTemp.EOF Then
                Return rsTemp("cdEmpresaTransp").Value

            End If

        Finally

            rsTemp.Close()

        End Try

        Return ""

    End Function


    ''' <summary>
    ''' Adds cdLinhaTransp to the date and company filter; the matched code comes back as a string,
    ''' or empty when absent.
    ''' </summary>
    Private Function LeituraLinhaPeriodoLinha(PData As String, PEmpresa As Short, pLinha As Short, PDataBase As DAODatabase) As String
        Dim rsTemp As DAORecordset

        If Not supCreateRecordset(String.Format(
            "SELECT cdLinhaTransp
            FROM LinhaPeriodo
            WHERE dtRefPeriodo = '{0}'
            	AND cdEmpresaTransp = {1}
            	AND cdLinhaTransp = {2}", Format6(PData, "mm/dd/yyyy", 0, 0), PEmpresa, pLinha), 0,
                     glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                     TipoSomenteLeitura, glbPlataforma, rsTemp) Then

            Return ""

        End If

        Try

            If Not rsTemp.EOF Then
                Return rsTemp("cdLinhaTransp").Value

            End If

        Finally

            rsTemp.Close()

        End Try

        Return ""

    End Function


    ''' <summary>
    ''' The most specific LinhaPeriodo check, matching all five key columns. pLinha and PPeriodo are
    ''' strings but are inserted without quotes, so they must hold numeric text. PLotacao is quoted,
    ''' and each of its apostrophes is doubled so that a value such as A'B stays inside the literal.
    ''' </summary>
    Private Function LeituraLinhaPeriodoLotacao(PData As String, PEmpresa As Short, pLinha As String, PPeriodo As String, PLotacao As String, PDataBase As DAODatabase) As String
        Dim rsTemp As DAORecordset

        If Not supCreateRecordset(String.Format(
            "SELECT cdLotacao
            FROM LinhaPeriodo
            WHERE dtRefPeriodo = '{0}'
            	AND cdEmpresaTransp = {1}
            	AND cdLinhaTransp = {2}
            	AND cdPeriodoTransp = {3}
            	AND cdLotacao = '{4}'",
            Format6(PData, "mm/dd/yyyy", 0, 0),
            PEmpresa,
            pLinha,
            PPeriodo,
            Replace(PLotacao, "'", "''")), 0,
                     glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                     TipoSomenteLeitura, glbPlataforma, rsTemp) Then

            Return ""

        End If

        Try

            If Not rsTemp.EOF Then
                Return rsTemp("cdLotacao").Value

            End If

        Finally

            rsTemp.Close()

        End Try

        Return ""

    End Function


    ''' <summary>
    ''' Same check as the Lotacao variant without the cdLotacao condition; pLinha and PPeriodo again
    ''' go into the SQL unquoted.
    ''' </summary>
    Private Function LeituraLinhaPeriodoPeriodo(PData As String, PEmpresa As Short, pLinha As String, PPeriodo As String, PDataBase As DAODatabase) As String
        Dim rsTemp As DAORecordset

        If Not supCreateRecordset(String.Format(
            "SELECT cdPeriodoTransp
            FROM LinhaPeriodo
            WHERE dtRefPeriodo = '{0}'
            	AND cdEmpresaTransp = {1}
            	AND cdLinhaTransp = {2}
            	AND cdPeriodoTransp = {3}",
            Format6(PData, "mm/dd/yyyy", 0, 0),
            PEmpresa,
            pLinha,
            PPeriodo), 0,
                     glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                     TipoSomenteLeitura, glbPlataforma, rsTemp) Then

            Return ""

        End If

        Try

            If Not rsTemp.EOF Then
                Return rsTemp("CdPeriodoTransp").Value

            End If

        Finally

            rsTemp.Close()

        End Try

        Return ""

    End Function


    ''' <summary>
    ''' Checks LinhaTransporte for any line of the given transport company. Without TOP 1, the first
    ''' returned row supplies the value. An empty string means the company has no lines or the query
    ''' could not be created.
    ''' </summary>
    Private Function LeituraLinhaTransporteEmpresa(PEmpresa As Short, PDataBase As DAODatabase) As String
        Dim rsTemp As DAORecordset

        If Not supCreateRecordset("SELECT cdEmpresaTransp FROM LinhaTransporte where cdEmpresaTransp = " & PEmpresa, 0,
                     glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                     TipoSomenteLeitura, glbPlataforma, rsTemp) Then

            Return ""

        End If

        Try

            If Not rsTemp.EOF Then
                Return rsTemp("cdEmpresaTransp").Value

            End If

        Finally

            rsTemp.Close()

        End Try

        Return ""

    End Function

End Class

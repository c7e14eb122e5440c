' Shared helpers for SICOM generation. SicomGeraBuilder picks the ISicomGera implementation for a
' competence year. PermiteGravarArquivo and funValidaCaminhoDestino check that a destination
' folder is writable by creating and deleting test files, and AbreArquivo opens output files in
' the folder a form exposes as DirArquivo.Path. The remaining functions read single values such as
' IDs, dates or flags from the TCMG_ tables of the company database through modComum's
' connections.
Imports SULibrary
Imports VBLibrary

Public Enum enuTipoVerbaTCE
    enuTipoVerbaTCE_Remuneracao = 1
    enuTipoVerbaTCE_Desconto = 2
End Enum

Module Sicom

#Region " Situação Servidor Pensionista "
    Public Enum SituacaoServidorPensionista
        InativoReformado = 1
        Ativo = 2
        Pensionista = 3
        ReservaRemunerada = 4
        Demitido = 5
        Exonerado = 6
        TerminoContrato = 7
        Obito = 8
        PerdaCondicaoBeneficiario = 9
    End Enum
#End Region
    ''' <summary>
    ''' Probes parFrm.DirArquivo.Path by creating and deleting TESTE.CSV and TESTE.ZIP; the result
    ''' is True only when both open, and AbreArquivo has already shown its own message when it
    ''' returns -1.
    ''' </summary>
    Public Function PermiteGravarArquivo(parFrm As Object) As Boolean
        Dim strArquivo As String = ""
        PermiteGravarArquivo = False
        ' Errors from closing or Kill are ignored here, so a probe file that cannot be deleted
        ' still leaves the result True.
        On Error Resume Next
        strArquivo = "TESTE.CSV"
        Dim intArquivo As Short = AbreArquivo(parFrm, strArquivo)
        If intArquivo = -1 Then Exit Function
        VB6FileMethods.FileClose6(intArquivo)
        ' VB strings have no escape sequences, so the separator is two backslash characters, the
        ' same path AbreArquivo opened.
        Kill(parFrm.DirArquivo.Path & "\\" & strArquivo)
        strArquivo = "TESTE.ZIP"
        intArquivo = AbreArquivo(parFrm, strArquivo)
        If intArquivo = -1 Then Exit Function
        VB6FileMethods.FileClose6(intArquivo)
        Kill(parFrm.DirArquivo.Path & "\\" & strArquivo)
        PermiteGravarArquivo = True
    End Function

    ''' <summary>
    ''' The numeric test runs first, then exact text matches: "2015" or "2017" gives clsSicom2017,
    ''' "2018" to "2021" get their own classes, and any other year such as "2023" falls to
    ''' clsSicom2022. Only the 2021 and 2022 classes receive the competence range. A non-numeric
    ''' year makes CDbl throw before any branch.
    ''' </summary>
    Public Function SicomGeraBuilder(parAnoDeCompetencia As String, Optional parDataCompetenciaInicial As String = "", Optional parDataCompetenciaFinal As String = "") As ISicomGera

        If CDbl(parAnoDeCompetencia) < 2018 Then
            SicomGeraBuilder = New clsSicom2017
        ElseIf parAnoDeCompetencia = "2018" Then
            SicomGeraBuilder = New clsSicom2018
        ElseIf parAnoDeCompetencia = "2019" Then
            SicomGeraBuilder = New clsSicom2019
        ElseIf parAnoDeCompetencia = "2020" Then
            SicomGeraBuilder = New clsSicom2020
        ElseIf parAnoDeCompetencia = "2021" Then
            SicomGeraBuilder = New clsSicom2021(parDataCompetenciaInicial, parDataCompetenciaFinal)
        Else
            SicomGeraBuilder = New clsSicom2022(parDataCompetenciaInicial, parDataCompetenciaFinal)
        End If

    End Function

    ''' <summary>
    ''' Returns the TCMG_COMPETENCIA ID whose DT_COMPETENCIA equals the given date, or 0 when no row
    ''' matches or the query does not succeed.
    ''' </summary>
    Function BuscaIDCompetencia(parDtCompetencia As String) As Integer
        Dim strSQL As String = "Select TOP 1 B.ID "
        BuscaIDCompetencia = 0
        Dim Snpdados As DAORecordset = Nothing

        ' Not on the call's result gives 0 only when it returned True (-1), so the row is read
        ' only on success; the date is rewritten month-first inside # delimiters to form the date
        ' literal.
        If (Not modSUSQL.supCreateRecordset(strSQL & " From TCMG_COMPETENCIA B " & " where DT_COMPETENCIA = #" & VB6Methods.Format6(parDtCompetencia, "MM/DD/YYYY", 0, 0) & "#", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, CType(2, TipoRecordset), modSUSQL.glbPlataforma, Snpdados)) = 0 Then
            If Not Snpdados.EOF Then
                BuscaIDCompetencia = CInt(Snpdados("ID").Value)
            Else
                BuscaIDCompetencia = 0
            End If
        End If
    End Function
    ''' <summary>
    ''' True only when parDiretorio exists as a directory and TESTEGRAVACAO.TXT can be written there
    ''' and deleted; otherwise a message is shown and the result stays False.
    ''' </summary>
    Public Function funValidaCaminhoDestino(parDiretorio As String) As Boolean
        Dim intArquivo As Short
        Dim strArquivo As String = ""
        funValidaCaminhoDestino = False
        On Error GoTo Erro
        strArquivo = parDiretorio
        If VB6Methods.Dir6(strArquivo, FileAttribute.Directory) = "" Then
            modSULIB.supSMsgBox("Caminho inválido ou inexistente.", vbInformation)
            Exit Function
        End If
        intArquivo = CShort(VB6FileMethods.FreeFile6(0))
        ' Adds a separator only when missing: C:\Saida and C:\Saida\ both become
        ' C:\Saida\TESTEGRAVACAO.TXT.
        strArquivo = strArquivo & If(Right(Trim(strArquivo), 1) = "\", "", "\") & "TESTEGRAVACAO.TXT"
        VB6FileMethods.FileOpen6(intArquivo, strArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number <> 0 Then
            modSULIB.supSMsgBox("Erro na abertura do arquivo destino.", vbCritical)
            Exit Function
        End If
        VB6FileMethods.FilePrintLine6(intArquivo, "TESTE")
        VB6FileMethods.FileClose6(intArquivo)
        Kill(strArquivo)
        funValidaCaminhoDestino = True
        Exit Function
' Restores the default pointer. When supVerificaErro returns 1, Resume retries the failing
' statement; 2 clears the form; any other value leaves the result False.
Erro:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case modSULIB.supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                modSULIB.supLimpaForm(Nothing)
        End Select
    End Function

    ''' <summary>
    ''' Returns an open output file number for parArquivo inside parFrm.DirArquivo.Path, or -1 after
    ''' showing a message; the caller must close the number it gets.
    ''' </summary>
    Public Function AbreArquivo(parFrm As Object, parArquivo As String) As Short
        Dim varArquivo As Object = parArquivo
        Dim strArquivo As String = ""
        AbreArquivo = -1
        On Error Resume Next
        Dim intArquivo As Short = CShort(VB6FileMethods.FreeFile6(0))
        If VB6Methods.Dir6(parFrm.DirArquivo.Path, FileAttribute.Directory) = "" Then
            modSULIB.supSMsgBox("O caminho informado é inválido.", vbExclamation)
            Exit Function
        End If
        strArquivo = CStr(varArquivo)
        If VB6Methods.Dir6(strArquivo, FileAttribute.Normal) <> "" Then
            Kill(strArquivo)
        End If
        ' Output mode creates the file or empties an existing one.
        VB6FileMethods.FileOpen6(intArquivo, parFrm.DirArquivo.Path & "\\" & strArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number <> 0 Then
            ' Names containing TESTE are the write probes, so their message shows only the folder,
            ' not the file name.
            If InStr(strArquivo, "TESTE") > 0 Then
                modSULIB.supSMsgBox("Não foi possível criar o arquivo." & vbCr & "Verifique as permissões da pasta de destino." & vbCr & parFrm.DirArquivo.Path, vbExclamation)
            Else
                modSULIB.supSMsgBox("Não foi possível criar o arquivo " & strArquivo & "." & vbCr & "Verifique as permissões da pasta de destino." & vbCr & parFrm.DirArquivo.Path, vbExclamation)
            End If
            Exit Function
        End If
        AbreArquivo = intArquivo
    End Function

    ''' <summary>
    ''' Verifica se CARGA INICIAL de TCE com base na competência é REALMENTE uma carga inicial por que muda de acordo TCE e versão.
    ''' </summary>
    ''' <param name="paridDataCompetencia">ID da tabela de competencia</param>
    ''' <returns>Boolean</returns>
    Public Function EhCargaIncial(paridDataCompetencia As Integer) As Boolean
        ' Dates are compared as YYYYMMDD text, where text order matches date order. A competence
        ' equal to nmrCargaInicialTCE_3_1_0, or lying from nmrDataInicio to nmrDataFim inclusive,
        ' counts as an initial load.
        Dim parDataCompetenciaAtual As Date = BuscarDataCompetencia(paridDataCompetencia)
        EhCargaIncial = False
        Dim nmrCargaInicialTCE_3_1_0 As Date = "01/03/2016"
        Dim nmrDataFim As Date = "01/02/2016"
        Dim nmrDataInicio As Date = "01/01/2013"

        If VB6Methods.Format6(nmrCargaInicialTCE_3_1_0, "YYYYMMDD", 0, 0) = VB6Methods.Format6(parDataCompetenciaAtual, "YYYYMMDD", 0, 0) Then
            EhCargaIncial = True
        ElseIf VB6Methods.Format6(parDataCompetenciaAtual, "YYYYMMDD", 0, 0) >= VB6Methods.Format6(nmrDataInicio, "YYYYMMDD", 0, 0) And VB6Methods.Format6(parDataCompetenciaAtual, "YYYYMMDD", 0, 0) <= VB6Methods.Format6(nmrDataFim, "YYYYMMDD", 0, 0) Then
            EhCargaIncial = True
        End If
    End Function
    ''' <summary>
    ''' The integer ID is concatenated directly, so the WHERE clause needs no quoting.
    ''' </summary>
    Private Function BuscarDataCompetencia(parIdCompetenciaAtual As Integer) As Date
        Dim c As New clsContainer
        Dim strSQL As String = "SELECT DT_COMPETENCIA FROM TCMG_COMPETENCIA WHERE ID = " & parIdCompetenciaAtual
        c.LoadFromSQL(strSQL, modComum.glbDatabaseEmpresaODBC, 0, False)
        Return c.Fields("DT_COMPETENCIA").AsDate
    End Function

    ''' <summary>
    ''' True when TCMG_EMPRESAS_AGRUPADAS holds at least one row.
    ''' </summary>
    Public Function EhEmpresaAgrupadora(parcdEmpresa As Integer) As Boolean
        Dim c As New clsContainer
        Dim strSQL As String = "SELECT ID FROM TCMG_EMPRESAS_AGRUPADAS"
        c.LoadFromSQL(strSQL, modComum.glbDatabaseEmpresaODBC, 0, False)

        Return c.Count <> 0
    End Function

    ''' <summary>
    ''' Uses the last day of parData's month by adding one month and taking off a day, so March 1
    ''' gives March 31. ORDER BY puts the responsible whose vigência started latest first when
    ''' periods overlap.
    ''' </summary>
    Public Function BuscarIdResponsavel(parData As String) As Integer
        Dim c As New clsContainer
        Dim strSQL As String
        strSQL = "SELECT R.ID FROM PESSOA P"
        strSQL += " INNER JOIN TCMG_RESPONSAVEL R"
        strSQL += " ON P.CdPessoa = R.ID_PESSOA_RESPONSAVEL"
        strSQL += " WHERE #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, parData)), "mm/dd/yyyy", 0, 0) & "# BETWEEN DT_INICIO_VIGENCIA AND DT_FINAL_VIGENCIA "
        strSQL += " ORDER BY R.DT_INICIO_VIGENCIA DESC"
        c.LoadFromSQL(strSQL, modComum.glbDatabaseEmpresaODBC, 0, False)

        Return c.Fields("ID").AsInteger
    End Function
    ''' <summary>
    ''' Reads CD_ORGAO_TCMG from the row TOP 1 returns; BuscarIdOrgao below reads ID the same way.
    ''' </summary>
    Public Function BuscarCDOrgao() As Integer
        Dim c As New clsContainer
        Dim strSQL As String = "SELECT TOP 1 CD_ORGAO_TCMG FROM TCMG_ORGAO"

        c.LoadFromSQL(strSQL, modComum.glbDatabaseEmpresaODBC, 0, False)

        Return c.Fields("CD_ORGAO_TCMG").AsInteger
    End Function
    Public Function BuscarIdOrgao() As Integer
        Dim c As New clsContainer
        Dim strSQL As String = "SELECT TOP 1 ID FROM TCMG_ORGAO"

        c.LoadFromSQL(strSQL, modComum.glbDatabaseEmpresaODBC, 0, False)

        Return c.Fields("ID").AsInteger
    End Function
End Module

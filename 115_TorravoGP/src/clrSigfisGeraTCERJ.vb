' Builds the output file for one of eleven worksheet layouts chosen in cboPlanilha and looks up
' the descriptions that go into it. AbreArquivo turns the selection into a full path in
' txtNmArquivo and opens that file for text output, while CriaPlanilha writes the matching
' embedded template bytes to whatever path txtNmArquivo holds. Both map ListIndex 0–10 to layouts
' A2–A12, so the combo's order must stay in step with both Select Case blocks. Each Busca function
' runs one query on the company database and returns the first row's column, falling back to an
' empty string, or 1 for the level lookup, when the query fails or finds nothing.
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Public Class clrSigfisGeraTCERJ
    Inherits SULibrary.SUControlador

    Dim glfDtCompetencia As Object
    Dim glfInQuebra As Short
    Dim glfPrimeiraVez As Short
    Dim glfTamanhoMascara As Short
    Dim glfTipoPlanilha As Short
    Dim glfCancelaProcesso As Boolean
    Dim snpFuncionario As DAORecordset

    ''' <summary>
    ''' These controls carry input between methods: cboPlanilha.ListIndex picks the layout,
    ''' txtnmArquivo receives the built path, mskDtAte feeds the vacancy count and mskcdOrganograma
    ''' scopes the lotação lookup.
    ''' </summary>
    Public WithEvents cboPlanilha As SUControls.ISUComboBox
    Public WithEvents txtnmArquivo As SUControls.ISUMask
    Public WithEvents mskDtAte As SUControls.ISUMask
    Public WithEvents mskcdOrganograma As SUControls.ISUMask

    ''' <summary>
    ''' Returns an open file number, or -1 when the layout index is outside 0–10, the directory
    ''' check fails or the open raises an error; Resume Next means errors surface only through the
    ''' Err check after the open.
    ''' </summary>
    Private Function AbreArquivo(PArquivo As Object) As Short
        On Error Resume Next

        AbreArquivo = -1

        Dim glfIndex As Short
        ' The number is reserved before any checks, so a failed path still consumes nothing until
        ' FileOpen6 actually uses it.
        glfIndex = VB6FileMethods.FreeFile6(0)

        ' ListIndex N maps to PlanilhaA(N+2), so index 0 gives PlanilhaA2 and index 10 gives
        ' PlanilhaA12; with no selection (-1) the function returns -1.
        Select Case cboPlanilha.ListIndex
            Case 0
                glfNmArquivo = "PlanilhaA2" & glfExtensaoPlanilha
            Case 1
                glfNmArquivo = "PlanilhaA3" & glfExtensaoPlanilha
            Case 2
                glfNmArquivo = "PlanilhaA4" & glfExtensaoPlanilha
            Case 3
                glfNmArquivo = "PlanilhaA5" & glfExtensaoPlanilha
            Case 4
                glfNmArquivo = "PlanilhaA6" & glfExtensaoPlanilha
            Case 5
                glfNmArquivo = "PlanilhaA7" & glfExtensaoPlanilha
            Case 6
                glfNmArquivo = "PlanilhaA8" & glfExtensaoPlanilha
            Case 7
                glfNmArquivo = "PlanilhaA9" & glfExtensaoPlanilha
            Case 8
                glfNmArquivo = "PlanilhaA10" & glfExtensaoPlanilha
            Case 9
                glfNmArquivo = "PlanilhaA11" & glfExtensaoPlanilha
            Case 10
                glfNmArquivo = "PlanilhaA12" & glfExtensaoPlanilha
            Case Else
                Exit Function
        End Select


        ' An empty directory falls back to the process's current directory.
        If glfNmDir = "" Then
            glfNmDir = VB6VariantMethods.CurDir6("")
        End If

        If Right(glfNmDir, 1) = "\" Then
            txtNmArquivo.Text = glfNmDir & Trim(glfNmArquivo)
        Else
            txtNmArquivo.Text = glfNmDir & "\" & Trim(glfNmArquivo)
        End If

        ' The extension test runs on the whole path text, case-insensitively, and adds the
        ' extension only if it is absent; the path is then rebuilt so txtNmArquivo reflects any
        ' change.
        If InStr(1, txtNmArquivo.Text, glfExtensaoPlanilha, 1) <= 0 Then
            glfNmArquivo = glfNmArquivo & glfExtensaoPlanilha
        End If

        If Right(glfNmDir, 1) = "\" Then
            txtNmArquivo.Text = glfNmDir & Trim(glfNmArquivo)
        Else
            txtNmArquivo.Text = glfNmDir & "\" & Trim(glfNmArquivo)
        End If


        ' The directory and name are split again from the final path text, so both shared values
        ' agree with what txtNmArquivo now shows.
        glfNmDir = " "
        glfNmArquivo = " "

        Dim glfIndice As Short

        ' Scanning from the end, the first index at which InStr still finds a backslash is the
        ' last backslash; for C:\Dados\X that is position 9, giving directory C:\Dados\ and name
        ' X.
        For glfIndice = VB6Methods.Len6(txtNmArquivo.Text) To 1 Step -1
            If InStr(glfIndice, txtNmArquivo.Text, "\", CompareMethod.Text) > 0 Then
                glfNmDir = Mid(txtNmArquivo.Text, 1, InStr(glfIndice, txtNmArquivo.Text, "\", CompareMethod.Text))
                glfNmArquivo = Mid(txtNmArquivo.Text, VB6Methods.Len6(glfNmDir) + 1, VB6Methods.Len6(txtNmArquivo.Text))
                Exit For
            End If
        Next


        ' An empty Dir6 result for the directory is treated as an invalid path and stops before
        ' any file is touched.
        If VB6Methods.Dir6(glfNmDir, FileAttribute.Normal) = "" Then
            supSMsgBox("O caminho informado é inválido.", vbExclamation)
            Exit Function
        End If

        ' From here glfNmArquivo holds the full path, and an existing file there is deleted so the
        ' output starts empty.
        glfNmArquivo = txtNmArquivo.Text
        If VB6Methods.Dir6(glfNmArquivo, FileAttribute.Normal) <> "" Then
            Kill(glfNmArquivo)
        End If

        ' Abre o Arquivo.
        VB6FileMethods.FileOpen6(glfIndex, glfNmArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        ' Verifica por erro.
        If Err.Number <> 0 Then
            supSMsgBox("Erro na Criação do Arquivo " & glfNmArquivo, vbExclamation)
            Exit Function
        End If

        ' Reached only when the open raised no error, so callers can test the result for -1.
        AbreArquivo = glfIndex


    End Function

    ''' <summary>
    ''' Returns the salary band description for one structure, group and sequence; the three keys
    ''' are placed into the SQL text as given, without quotes.
    ''' </summary>
    Private Function BuscaFaixaSalarial(PEstrutura, pGrupo, pFaixa) As String
        Dim lcl As DAORecordset

        If Not supCreateRecordset(String.Format(
            "SELECT *
            FROM SalarioFaixa
            WHERE SalarioFaixa.cdEstruturaSalarial = {0}
            	AND SalarioFaixa.cdGrupoFaixaSalarial = {1}
            	AND SalarioFaixa.nrSequenciaFaixa = {2}",
            PEstrutura, pGrupo, pFaixa),
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenStatic, modSUSQL.glbPlataforma, lcl) Then
            BuscaFaixaSalarial = ""
            Exit Function
        End If

        With lcl
            ' Finally closes the recordset on every exit, including the early Exit Function after
            ' reading the value.
            Try
                If Not .EOF Then
                    BuscaFaixaSalarial = !dsFaixaSalarial.Value
                    Exit Function
                End If
            Finally
                .Close()
            End Try
        End With
        BuscaFaixaSalarial = ""
    End Function

    ''' <summary>
    ''' Translates an admission type code into its TCE description through the de-para table; if
    ''' several mappings exist, the first row returned wins.
    ''' </summary>
    Private Function BuscaTipoAdmissaoTCE(PAdmissao) As String
        Dim lcl As DAORecordset

        If Not supCreateRecordset(String.Format(
            "SELECT *
            FROM SigfisTipoAdmissaoTCE ATCE
            INNER JOIN SigfisTipoAdmissaoDePara AGP
            	ON AGP.cdTipoAdmissaoTCE = ATCE.cdTipoAdmissaoTCE
            WHERE AGP.cdTipoAdmissaoGP = {0}",
            PAdmissao),
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenStatic, modSUSQL.glbPlataforma, lcl) Then
            BuscaTipoAdmissaoTCE = ""
            Exit Function
        End If

        With lcl
            Try
                If Not .EOF Then
                    BuscaTipoAdmissaoTCE = !dsTipoAdmissaoTCE.Value
                    Exit Function
                End If
            Finally
                .Close()
            End Try
        End With
        BuscaTipoAdmissaoTCE = ""
    End Function

    ''' <summary>
    ''' Same pattern as the admission lookup, translating a contract situation code through its
    ''' de-para table.
    ''' </summary>
    Private Function BuscaSituacaoContratoTCE(pSituacao) As String
        Dim lcl As DAORecordset

        If Not supCreateRecordset(String.Format(
            "SELECT *
            FROM SigfisSituacaoContratoTCE STCE
            INNER JOIN SigfisSituacaoContratoDePara SGP
            	ON SGP.cdSituacaoContratoTCE = STCE.cdSituacaoContratoTCE
            WHERE SGP.cdSituacaoContratoGP = {0}",
            pSituacao),
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenStatic, modSUSQL.glbPlataforma, lcl) Then
            BuscaSituacaoContratoTCE = ""
            Exit Function
        End If

        With lcl
            Try
                If Not .EOF Then
                    BuscaSituacaoContratoTCE = !dsSituacaoContratoTCE.Value
                    Exit Function
                End If
            Finally
                .Close()
            End Try
        End With
        BuscaSituacaoContratoTCE = ""
    End Function

    Private Function BuscaCargoFuncao(pCargo, PFuncao) As String
        Dim lcl As DAORecordset

        ' The function code is a text column, so it is passed through supDuplicaAspas and wrapped
        ' in double quotes, while the cargo code is inserted as a number.
        If Not supCreateRecordset(String.Format(
            "SELECT dsFuncao
            FROM CargoFuncao
            WHERE cdCargo = {0}
            	AND cdFuncao = ""{1}""",
            pCargo, supDuplicaAspas(PFuncao)),
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenStatic, modSUSQL.glbPlataforma, lcl) Then
            BuscaCargoFuncao = ""
            Exit Function
        End If

        With lcl
            Try
                If Not .EOF Then
                    BuscaCargoFuncao = !dsFuncao.Value
                    Exit Function
                End If
            Finally
                .Close()
            End Try
        End With
        BuscaCargoFuncao = ""

    End Function

    ''' <summary>
    ''' With PDisponivel set, returns occupied vacancies at the selection start date plus position
    ''' movements across the selection period; otherwise returns the vacancy total for the cargo.
    ''' </summary>
    Private Function BuscaVagas(pCargo As Short, PDisponivel As Boolean) As Short

        Dim QuadroVagas As New clsQuadroVagas

        If PDisponivel Then
            ' The movement count reads glfTabelaWork and dadosSelecaoFuncionario, so both must be
            ' filled by the selection step before this is called.
            BuscaVagas = QuadroVagas.RetornaQuantidadeVagasOcupadas(pCargo, dadosSelecaoFuncionario.dtDe, 0, 0) +
                QuadroVagas.RetornaQuantidadeMovimentoFuncao(pCargo, dadosSelecaoFuncionario.dtDe, dadosSelecaoFuncionario.dtAte, glfTabelaWork, 0, 0)

        Else
            ' Prefixing "01/" turns the mskDtAte text into the first day of that period, and the
            ' "<=" operator is passed through to the vacancy count.
            BuscaVagas = QuadroVagas.RetornaQuantidadeVagas(pCargo, VB6Methods.Format6("01" & "/" & mskDtAte.FormattedText, "dd/mm/yyyy", 0, 0), "<=")
        End If
    End Function

    ''' <summary>
    ''' PCampo is both the selected column and the field read back, so the caller must pass a real
    ''' SigfisCadastro column name.
    ''' </summary>
    Private Function BuscaInformacaoSigfisCadastro(PMatricula, PContrato, PCampo) As String
        Dim lcl As DAORecordset

        If Not supCreateRecordset(String.Format(
            "SELECT {0}
            FROM SigfisCadastro
            WHERE CdMatricula = {1}
            	AND SqContrato = {2}",
            PCampo, PMatricula, PContrato),
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenStatic, modSUSQL.glbPlataforma, lcl) Then
            BuscaInformacaoSigfisCadastro = ""
            Exit Function
        End If

        With lcl
            Try
                If Not .EOF Then
                    ' Concatenating an empty string makes a null column come back as "" rather
                    ' than raising an error.
                    BuscaInformacaoSigfisCadastro = .Fields(PCampo).Value & ""
                    Exit Function
                End If
            Finally
                .Close()
            End Try
        End With
        BuscaInformacaoSigfisCadastro = ""
    End Function

    Private Function BuscaLotacao(PLotacao) As String
        Dim lcl As DAORecordset

        ' The organogram code comes straight from mskcdOrganograma, so that mask must be filled
        ' before any lotação is looked up.
        If Not supCreateRecordset(String.Format(
            "SELECT nmLotacao
            FROM Lotacao
            WHERE cdOrganograma = {0}
            	AND cdLotacao = ""{1}""",
            mskcdOrganograma.Text, supDuplicaAspas(PLotacao)),
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenStatic, modSUSQL.glbPlataforma, lcl) Then
            BuscaLotacao = ""
            Exit Function
        End If

        With lcl
            Try
                If Not .EOF Then
                    BuscaLotacao = !nmLotacao.Value
                    Exit Function
                End If
            Finally
                .Close()
            End Try
        End With
        BuscaLotacao = ""
    End Function

    ''' <summary>
    ''' Returns the highest level number of the organogram, or 1 when the query fails or returns no
    ''' row.
    ''' </summary>
    Private Function BuscaUltimoNível(PcdOrganograma) As Short
        Dim lcl As DAORecordset

        If Not supCreateRecordset(String.Format(
            "SELECT max(cdNivel) AS MaiorNivel
            FROM Nivel
            WHERE cdOrganograma = {0}",
            PcdOrganograma),
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenStatic, modSUSQL.glbPlataforma, lcl) Then
            BuscaUltimoNível = 1
            Exit Function
        End If

        With lcl
            Try
                If Not .EOF Then
                    BuscaUltimoNível = !MaiorNivel.Value
                    Exit Function
                End If
            Finally
                .Close()
            End Try
        End With
        BuscaUltimoNível = 1
    End Function

    ''' <summary>
    ''' Returns True only after the whole template has been written; every error path shows a
    ''' translated message and leaves the result False.
    ''' </summary>
    Private Function CriaPlanilha() As Boolean
        On Error GoTo ErrLabel

        Dim glfTexto As String
        Dim glfIndex As Short

        glfTexto = ""
        glfIndex = VB6FileMethods.FreeFile6(0)
        CriaPlanilha = False

        glfTexto = txtNmArquivo.Text

        Dim Texto() As Byte
        ' Uses the same 0–10 mapping as AbreArquivo, but an unexpected index falls back to
        ' template A2 instead of aborting.
        Select Case cboPlanilha.ListIndex
            Case 0
                Texto = My.Resources.A2
            Case 1
                Texto = My.Resources.A3
            Case 2
                Texto = My.Resources.A4
            Case 3
                Texto = My.Resources.A5
            Case 4
                Texto = My.Resources.A6
            Case 5
                Texto = My.Resources.A7
            Case 6
                Texto = My.Resources.A8
            Case 7
                Texto = My.Resources.A9
            Case 8
                Texto = My.Resources.A10
            Case 9
                Texto = My.Resources.A11
            Case 10
                Texto = My.Resources.A12
            Case Else
                Texto = My.Resources.A2
        End Select

        ' Apaga o Arquivo.
        On Error Resume Next
        ' Deleting first means the binary write below cannot leave stale bytes after a shorter
        ' template.
        Kill(glfTexto)
        ' Error 53 (file not found) just means there was nothing to delete; any other error skips
        ' the empty branch and falls through to ErrLabel.
        If (Err.Number <> 53) And Err.Number <> 0 Then
        Else


            On Error GoTo ErrLabel
            ' Error handling is switched back on so a failure in open, write or close jumps to
            ' ErrLabel instead of being ignored.
            VB6FileMethods.FileOpen6(glfIndex, glfTexto, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)
            VB6FileMethods.FilePut6(glfIndex, Texto, -1, False, False)
            VB6FileMethods.FileClose6(glfIndex)

            CriaPlanilha = True

            Exit Function
        End If

' Reached by any trapped error and also by a failed Kill, which falls through here with its error
' still set.
ErrLabel:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Exit Function

    End Function

    ''' <summary>
    ''' Finds the name of the municipality where the company's filial is located.
    ''' </summary>
    Private Function BuscaNomeMunicipio() As String
        Dim lcl As DAORecordset
        ' The 1 = 1 join pairs every Empresa row with the municipality query, and the first row
        ' returned supplies the name.
        If Not supCreateRecordset(
            "SELECT nmMunicipio
            FROM municipio M
            INNER JOIN EMPRESA E
            	ON 1 = 1
            INNER JOIN Filial F
            	ON F.cdFilial = E.cdFilial
            WHERE M.cdPais = F.cdPais
            	AND M.cdUf = F.cdUF
            	AND M.cdMunicipio = F.cdMunicipio",
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenStatic, modSUSQL.glbPlataforma, lcl) Then
            BuscaNomeMunicipio = ""
            Exit Function
        End If

        With lcl
            Try
                If Not .EOF Then
                    BuscaNomeMunicipio = !nmMunicipio.Value
                    Exit Function
                End If
            Finally
                .Close()
            End Try
        End With
        BuscaNomeMunicipio = ""
    End Function
End Class

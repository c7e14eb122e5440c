' Builds the output text file and looks up single values from the company database for an export
' generator. AbreArquivo turns the stored folder and file name into a full path shown in
' txtNMArquivo, deletes any existing file there and opens a new one for output. It returns the
' file number, or -1 on failure. The lookup functions each compose a SQL string, open a snapshot
' and return the first row's value as a string, or an empty string when no row is found or the
' query fails.
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GP.Comum

Partial Public Class clrTORSATECGera
    Inherits SUControlador


    Private snpProcesso As DAORecordset
    Private snpWk As DAORecordset





    Private locCancela As Short
    Private LocTotalReg As Double

    Private locSelecionou As Short
    Private locnrLote As Short
    Private locNroArquivo As Short
    Private locRetorno As Short
    Private locprivez As Short

    Private locIdentificador As Double
    Private locDtControle As Object
    Private locTpCalculo As Short
    Private LocTemRemuneracao As Short


    Private glfPodeFecharForm As Boolean
    Private glfRescisaoNaoTransita As Boolean
    Private LocSeqFuncionario As Double

    Private SnpPessoa As DAORecordset

    Private locGeraRegistro30 As Short

    ''' <summary>
    ''' AbreArquivo writes the final full path here, so the field shows the file actually created.
    ''' </summary>
    Public WithEvents txtNMArquivo As SUControls.ISUMask

    '-- Controles da Tela

    Private Function AbreArquivo(ByVal Parquivo As Object) As Short

        ' -1 is the failure value, returned both on exit before a file is opened and from the
        ' open-error branch.
        AbreArquivo = -1

        On Error Resume Next

        'Cria arquivo magnético vazio.
        Dim X As Short

        X = FreeFile6(0)


        'inclusão do arquivo verifica o Nmdiretorio se tiver nulo coloca o nome da arquivo + diretorio corrente

        If LocTxtNomeArq = "" Then LocTxtNomeArq = "Massa.txt"

        If LocNmDiretorio = "" Then
            LocNmDiretorio = VB6VariantMethods.CurDir6("")
        End If

        If Right(LocNmDiretorio, 1) = "\" Then
            Me.txtNMArquivo.Text = LocNmDiretorio & Trim(LocTxtNomeArq)
        Else
            Me.txtNMArquivo.Text = LocNmDiretorio & "\" & Trim(LocTxtNomeArq)
        End If

        ' The test searches the whole path case-insensitively, so "Folha.TXT" stays unchanged,
        ' while "Folha" becomes "Folha.txt" and the path is rebuilt below.
        If InStr(1, txtNMArquivo.Text, ".txt", CompareMethod.Text) <= 0 Then
            LocTxtNomeArq &= ".txt"
        End If

        If Right(LocNmDiretorio, 1) = "\" Then
            Me.txtNMArquivo.Text = LocNmDiretorio & Trim(LocTxtNomeArq)
        Else
            Me.txtNMArquivo.Text = LocNmDiretorio & "\" & Trim(LocTxtNomeArq)
        End If

        '-- Alteração para ele sempre sobrepor o arquivo

        LocNmDiretorio = " "
        locNmArquivo = " "
        Dim I As Short
        For I = Len6(Me.txtNMArquivo.Text) To 1 Step -1

            If InStr(I, Me.txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
                LocNmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(I, txtNMArquivo.Text, "\", CompareMethod.Text))
                locNmArquivo = Mid(txtNMArquivo.Text, Len6(LocNmDiretorio) + 1, Len6(Me.txtNMArquivo.Text))
                Exit For
            End If
        Next

        ' Clearing the error keeps failures from the name handling above from being reported as a
        ' file creation error; only the delete and open below are checked.
        Err.Number = 0

        ' The name field ends up holding the full path, and that path is what gets deleted and
        ' opened.
        locNmArquivo = Me.txtNMArquivo.Text

        ' Deleting an existing file first makes each run start from an empty file.
        If Dir6(locNmArquivo, FileAttribute.Normal) <> "" Then
            Kill(locNmArquivo)
        End If

        FileOpen6(X, locNmArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        If Err.Number <> 0 Then

            supSMsgBox("Erro na criação do arquivo " & locNmArquivo & "!", MsgBoxStyle.Exclamation)

            Return -1

        End If


        AbreArquivo = X


    End Function

    Private Function BuscaDependentes(ByVal pcdMatricula As Object, ByVal psqContrato As Object, ByVal PData As Object, ByVal PtpCalculo As Object, ByVal PsqHabilitacao As Object, ByVal PVerba As Object) As String

        Dim mSQL As String = ""

        BuscaDependentes = ""

        On Error Resume Next

        mSQL = "Select vlComplemento "
        mSQL = mSQL & " FROM FichaFinanceira"

        mSQL = mSQL & " Where (cdMatricula = " & pcdMatricula
        mSQL = mSQL & "   and  sqContrato = " & psqContrato & ")"
        ' The date goes in as a #month/day/year# literal whatever the machine's regional format.
        mSQL = mSQL & "   and  dtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"

        ' A zero sqHabilitacao leaves the habilitation out, so rows of that calculation type match
        ' for any habilitation.
        If PsqHabilitacao = 0 Then
            mSQL = mSQL & "   and (tpCalculo = " & PtpCalculo & ")"
        Else
            mSQL = mSQL & "   and (tpCalculo = " & PtpCalculo & " and sqHabilitacao = " & PsqHabilitacao & ")"
        End If
        ' Only calculation type 9 reads verba 1158; every other type reads 1299.
        If PtpCalculo = 9 Then
            'Verba para 13 Salário '1158'
            mSQL = mSQL & "   and cdVerba = 1158"
        Else
            'Verba para Adiantamento de 13 Salário '1299'
            mSQL = mSQL & "   and cdVerba = 1299"
        End If

        ' A failed query returns the empty-string default; with On Error Resume Next a value that
        ' cannot be converted also leaves the result empty.
        If Not supCreateRecordset(mSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            Exit Function
        End If

        If glbSnapShot.EOF Then
        Else
            BuscaDependentes = glbSnapShot("vlComplemento").Value
        End If
        glbSnapShot.Close()

    End Function

    Private Function BuscaInformacaoCadastroTC(ByVal PMatricula As Object, ByVal PContrato As Object, ByVal PCampo As Object) As String

        Dim mSQL As String = ""
        Dim mConteudo As String = ""

        mSQL = "Select " & PCampo & _
               " from TORSATECCadastro" & _
               " where CdMatricula = " & PMatricula & _
               " and SqContrato = " & PContrato

        ' Not of a successful True gives False, which equals 0, so the block runs only when the
        ' recordset opened.
        If (Not supCreateRecordset(mSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then

            If Not glbSnapShot.EOF Then
                ' Appending "" turns a Null column into an empty string.
                mConteudo = CStr(glbSnapShot.Fields(PCampo).Value & "")
            End If

            glbSnapShot.Close()

        End If

        Return mConteudo

    End Function

    Private Function BuscaLotacao(ByVal PLotacao As Object, ByVal PCampo As Object) As String

        Dim mSQL As String = ""
        Dim mConteudo As String = ""
        Dim snp As DAORecordset

        ' The code is wrapped in double quotes with inner quotes doubled, so a value containing a
        ' quote stays inside the literal.
        mSQL = "select " & PCampo & _
               " from Lotacao where CdLotacao = " & Chr(34) & Replace(PLotacao & "", Chr(34), Chr(34) & Chr(34)) & Chr(34)

        ' Rows are read from the local snp passed to supCreateRecordset, not from glbSnapShot.
        If (Not supCreateRecordset(mSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snp)) = 0 Then

            If Not snp.EOF Then
                mConteudo = snp(PCampo).Value
            End If

            snp.Close()

        End If

        Return mConteudo

    End Function

End Class

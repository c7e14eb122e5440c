' Opens the output text file for the export and collects the entries of the current process
' record, passing each one to CalculaValor. AbreArquivo builds the path from locnmDiretorio and
' locTxtNomeArq. It splits that path back into those fields, deletes any existing file and returns
' the file number it opened. Each Busca method reads cdMatricula, sqContrato and DtCompetencia
' from the current snpProcesso row and adds its own extra criteria string. It sets that expression
' as the Filter of the shared snpFilterFicha, opens a snapshot and walks it. snpProcesso must be
' positioned and the criteria strings set before any Busca call.
Imports GP.Comum
Imports SUControls
Imports SULibrary
Imports System.Math
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class frmActRppsGera
    Inherits frmBase

    Private dadosSelecaoFuncionario As Seleciona
    Private snpWork As VBLibrary.DAORecordset
    Private snpFuncionario As VBLibrary.DAORecordset
    ''' <summary>
    ''' The current row supplies the key and competence date to every Busca filter, so it must be on
    ''' a record before any of them runs.
    ''' </summary>
    Private snpProcesso As VBLibrary.DAORecordset
    Private snpEndereco As VBLibrary.DAORecordset
    Private snpwk2 As VBLibrary.DAORecordset
    Private locNivelCabecalho As Short
    Private locTabelaWork As String
    Private locNroArquivo As Short
    Private locNroArquivo2 As Short
    Private locData As Object

    Private locNumeroArquivo As Short
    Private locNomeArquivo As String
    Private locRegistro As String
    Private locDtCompetencia As Object
    Private locDtCompetenciaAte As Object
    ''' <summary>
    ''' Directory part for AbreArquivo; empty means the current directory. After a successful split
    ''' it keeps the trailing backslash, e.g. "C:\Dados\", so a later call reuses it.
    ''' </summary>
    Private locnmDiretorio As String
    ''' <summary>
    ''' AbreArquivo leaves the full path here, not just the file name; that path is deleted and
    ''' opened.
    ''' </summary>
    Private locNmArquivo As String

    Private LocTemErro As Object
    Private LocInExiste As Short
    Private snpWk As VBLibrary.DAORecordset
    Private locNome As String
    Private locRetorno As Short
    Private LocMascara As String

    Private LocTamanhoMascara As Short
    Private locContador As Short
    Private LocStringNova As String

    Private locCancela As Boolean
    Private LocNomeTabela As String
    Private locString As String
    Private LocTotalReg As Short
    Private LocDtFim As Object
    Private LocDtInicio As Object
    Private locCdSiafi As Double
    Private locCdPoder As Short
    Private locCdRegime As Short
    Private locCdPlano As String

    Private locNomePlano As String
    Private locDataInicioPlano As String
    Private locSqEnvio As Short
    Private LocInQuebra As Short
    Private locArquivo As VBLibrary.VB6FixedString
    ''' <summary>
    ''' When empty, AbreArquivo takes it from the first checked chkArquivo item, and it may gain
    ''' ".txt" there.
    ''' </summary>
    Private locTxtNomeArq As String
    Private locSelecionou As Short
    Private LocNivel As Short
    Private locDrive As String
    Private locUtilizaNexus As String

    Private locStatus As Short
    Private locCracha As Short
    Private locHorEntrada As Short
    Private locHorAlmoco As Short
    Private locHorRetorno As Short
    Private locHorSaida As Short
    Private locRep As String
    Private LocTotalArq As Double
    Private x As Short
    Private LocSeparador As String
    Private locMascaraEstSal As String

    Private locIndFuncionalParametro As Short
    Private locTipoHorario As Short
    Private locUltimoNivel As Short
    Private LocLotacao As String
    Private locCrachaDV As Short
    Private locGerarEscala As Short

    Private locGeraRegistrosIndicador As Boolean
    Private locCodigoIndicador As Short
    Private locTabelaIndicador As String
    Private LocTotFuncionarios As Short

    Private locIndFuncional As Short
    Private locRegProcesso As Double
    Private locComparaConteudoMemo As Object
    Private locchave As String
    ''' <summary>
    ''' Read with Val in BuscaSalAtivo to choose between calculation types 9 and 6.
    ''' </summary>
    Private locTpCalculo As String
    Private locUltimoGerado As String
    Private LocNomeTabelaWork As String
    ''' <summary>
    ''' Base recordset whose Filter each Busca method overwrites before opening a snapshot from it;
    ''' the last filter stays set after the call.
    ''' </summary>
    Private snpFilterFicha As VBLibrary.DAORecordset
    Private locVlRem As Double
    Private locVlSal As Double
    Private locVlCon As Double
    Private locVlEnc As Double
    Private locVlSalAtivo As Double
    Private locSqlSalCon As String
    Private locSqlSalTot As String
    ''' <summary>
    ''' Criteria text appended verbatim after the date clause. BuscaCon uses locSqlConEnt, BuscaEnc
    ''' locSqlConSer, BuscaSal locSqlSalTot and BuscaSalAtivo locSqlSerAtivo. Each must be empty or
    ''' continue the filter expression, e.g. starting with AND.
    ''' </summary>
    Private locSqlConEnt As String
    Private locSqlConSer As String
    Private locSqlSerAtivo As String
    Private locVerbaSalCon() As typQualquer
    Private locVerbaSalTot() As typQualquer
    Private locVerbaConSer() As typQualquer
    Private locVerbaConEnt() As typQualquer
    Private locVerbaSerAtivo() As typQualquer
    Private locValor As Double
    Private locdtControle As String

#Region "Windows Form Designer generated code "
    Private components As System.ComponentModel.IContainer
    Public chkArquivo As VBLibrary.VB6ControlArray(Of SUControls.SUCheckBox)
    Public Label7 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
#End Region

    ''' <summary>
    ''' Returns the number of the file opened for Output, or -1 when the directory check fails. A
    ''' file already at that path is deleted first, so its content is lost.
    ''' </summary>
    Private Function AbreArquivo(ByVal PArquivo As Object) As Short
        '*------------------------------------------------------*
        '*  Funcao.: Abre um arquivo para gravacao.             *
        '*------------------------------------------------------*
        AbreArquivo = -1

        On Error Resume Next

        Dim nrArq As Short

        ' Closes leftover handles before picking a number: nrArq is still 0 here, then the number
        ' in locNroArquivo and number 1. Resume Next lets closing an unopened number pass.
        VBLibrary.VB6FileMethods.FileClose6(nrArq)
        VBLibrary.VB6FileMethods.FileClose6(locNroArquivo) 'INTEGER(2)
        VBLibrary.VB6FileMethods.FileClose6(1)

        VBLibrary.VB6Methods.DoEvents6()

        nrArq = VBLibrary.VB6FileMethods.FreeFile6(0)

        ' Only the first checked of items 1 to 3 names the file; with none checked the name stays
        ' empty.
        If locTxtNomeArq = "" Then
            If chkArquivo.Item(1).Value Then
                locTxtNomeArq = "ActSal.txt"
            ElseIf chkArquivo.Item(2).Value Then
                locTxtNomeArq = "ActSer.txt"
            ElseIf chkArquivo.Item(3).Value Then
                locTxtNomeArq = "ActDep.txt"
            End If
        End If
        If locnmDiretorio = "" Then locnmDiretorio = VBLibrary.VB6VariantMethods.CurDir6("")

        If Strings.Right(locnmDiretorio, 1) = "\" Then
            txtNMArquivo.Text = locnmDiretorio & Trim(locTxtNomeArq)
        Else
            txtNMArquivo.Text = locnmDiretorio & "\" & Trim(locTxtNomeArq)
        End If
        '*** reordeno o nome do arquivo
        If InStr(1, txtNMArquivo.Text, ".txt", CompareMethod.Text) <= 0 Then locTxtNomeArq = locTxtNomeArq & ".txt"

        ' Rebuilds the path after the extension check. That check scans the whole path and ignores
        ' case, so "C:\Dados\Remessa" becomes "C:\Dados\Remessa.txt" while "ActSal.TXT" is kept.
        If Strings.Right(locnmDiretorio, 1) = "\" Then
            txtNMArquivo.Text = locnmDiretorio & Trim(locTxtNomeArq)
        Else
            txtNMArquivo.Text = locnmDiretorio & "\" & Trim(locTxtNomeArq)
        End If
        ' These spaces remain if the path below holds no backslash.
        locnmDiretorio = " "
        locNmArquivo = " "

        Dim x As Short
        ' Walking back from the end, the first start position where InStr still finds a backslash
        ' is the last backslash. For "C:\Dados\ActSal.txt" that is 9, giving directory "C:\Dados\"
        ' and file "ActSal.txt".
        For x = VBLibrary.VB6Methods.Len6(txtNMArquivo.Text) To 1 Step -1
            If InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
                locnmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text))
                locNmArquivo = Mid(txtNMArquivo.Text, VBLibrary.VB6Methods.Len6(locnmDiretorio) + 1, VBLibrary.VB6Methods.Len6(txtNMArquivo.Text))
                Exit For
            End If
        Next x

        'finaliza arquivo .txt
        If VBLibrary.VB6Methods.Dir6(locnmDiretorio, Microsoft.VisualBasic.FileAttribute.Directory) = "" Then

            SULibrary.modSULIB.supSMsgBox("O caminho informado é inválido.", 16)
            Exit Function
        End If
        ' From here the full path is used for the existence check, the delete and the open.
        locNmArquivo = txtNMArquivo.Text

        If VBLibrary.VB6Methods.Dir6(locNmArquivo, Microsoft.VisualBasic.FileAttribute.Normal) <> "" Then
            Kill(locNmArquivo)
        End If

        On Error Resume Next

        Err.Number = 0
        ' Number 1 is closed again right before opening, then a fresh FreeFile number is taken.
        nrArq = 1
        On Error Resume Next
        VBLibrary.VB6FileMethods.FileClose6(nrArq)

        On Error GoTo 0
        nrArq = VBLibrary.VB6FileMethods.FreeFile6(0)
        ' Output mode creates the file, or empties it if one is still there.
        VBLibrary.VB6FileMethods.FileOpen6(nrArq, locNmArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        If Err.Number <> 0 Then
            On Error Resume Next
            VBLibrary.VB6FileMethods.FileClose6(nrArq) 'INT(4) = SaArq
            VBLibrary.VB6FileMethods.FileClose6(locNroArquivo) 'INTEGER(2)
            VBLibrary.VB6FileMethods.FileClose6(1) 'ONE(1) = EntidadeArq

            Kill(locNmArquivo)
            AbreArquivo = -1
        End If

        VBLibrary.VB6Methods.DoEvents6()

        ' The value returned is the FreeFile number taken just before the open.
        AbreArquivo = nrArq

    End Function

    ''' <summary>
    ''' Filters the entries of the current snpProcesso row by calculation type PTipo and competence
    ''' date, adds locSqlConEnt, and hands each match to CalculaValor with code 3.
    ''' </summary>
    Private Sub BuscaCon(ByVal PTipo As Object)

        '**** CALCULO DAS VERBAS DE VALOR ÚNICO, BRUTO E LIQUIDO
        glbSQL = "  cdMatricula = " & snpProcesso("cdMatricula").Value
        glbSQL = glbSQL & " AND sqContrato = " & snpProcesso("sqContrato").Value
        ' PTipo is concatenated as is, so it must render as a number.
        glbSQL = glbSQL & " AND tpCalculo = " & PTipo
        ' Dates inside # in a DAO filter are read month first, hence the mm/dd/yyyy format.
        glbSQL = glbSQL & " AND DtCompetencia = #" & VBLibrary.VB6Methods.Format6(snpProcesso("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "# "
        glbSQL = glbSQL & locSqlConEnt

        ' glbSQL is shared; it still holds this expression after the call returns.
        snpFilterFicha.Filter = glbSQL
        Dim snpFicha As VBLibrary.DAORecordset
        snpFicha = snpFilterFicha.OpenRecordset(Nothing, VBLibrary.DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

        Do Until snpFicha.EOF
            ' The first argument is what separates these rows from those the other Busca methods
            ' pass, which use 2, 4 and 5.
            CalculaValor(3, snpFicha("inOperacao").Value, snpFicha("inValor").Value, snpFicha("TpCategoria").Value, snpFicha("VlMensal").Value, snpFicha("VlIntegral").Value, snpFicha("inRetificacao").Value)

            snpFicha.MoveNext()
        Loop
        ' Only the filtered snapshot is closed; snpFilterFicha stays open for the next call.
        snpFicha.Close()

    End Sub
    ''' <summary>
    ''' Same steps as BuscaCon, but appends locSqlConSer and passes code 4.
    ''' </summary>
    Private Sub BuscaEnc(ByVal PTipo As Object)

        '**** CALCULO DAS VERBAS DE VALOR ÚNICO, BRUTO E LIQUIDO
        glbSQL = "  cdMatricula = " & snpProcesso("cdMatricula").Value
        glbSQL = glbSQL & " AND sqContrato = " & snpProcesso("sqContrato").Value
        glbSQL = glbSQL & " AND tpCalculo = " & PTipo
        glbSQL = glbSQL & " AND DtCompetencia = #" & VBLibrary.VB6Methods.Format6(snpProcesso("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "# "
        glbSQL = glbSQL & locSqlConSer

        snpFilterFicha.Filter = glbSQL
        Dim snpFicha As VBLibrary.DAORecordset
        snpFicha = snpFilterFicha.OpenRecordset(Nothing, VBLibrary.DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

        Do Until snpFicha.EOF
            CalculaValor(4, snpFicha("inOperacao").Value, snpFicha("inValor").Value, snpFicha("TpCategoria").Value, snpFicha("VlMensal").Value, snpFicha("VlIntegral").Value, snpFicha("inRetificacao").Value)

            snpFicha.MoveNext()
        Loop
        snpFicha.Close()

    End Sub
    ''' <summary>
    ''' Same steps as BuscaCon, but appends locSqlSalTot and passes code 2.
    ''' </summary>
    Private Sub BuscaSal(ByVal PTipo As Object)

        '**** CALCULO DAS VERBAS DE VALOR ÚNICO, BRUTO E LIQUIDO
        glbSQL = "  cdMatricula = " & snpProcesso("cdMatricula").Value
        glbSQL = glbSQL & " AND sqContrato = " & snpProcesso("sqContrato").Value
        glbSQL = glbSQL & " AND tpCalculo = " & PTipo
        glbSQL = glbSQL & " AND DtCompetencia = #" & VBLibrary.VB6Methods.Format6(snpProcesso("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "# "
        glbSQL = glbSQL & locSqlSalTot

        snpFilterFicha.Filter = glbSQL
        Dim snpFicha As VBLibrary.DAORecordset
        snpFicha = snpFilterFicha.OpenRecordset(Nothing, VBLibrary.DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

        Do Until snpFicha.EOF
            CalculaValor(2, snpFicha("inOperacao").Value, snpFicha("inValor").Value, snpFicha("TpCategoria").Value, snpFicha("VlMensal").Value, snpFicha("VlIntegral").Value, snpFicha("inRetificacao").Value)

            snpFicha.MoveNext()
        Loop
        snpFicha.Close()

    End Sub
    ''' <summary>
    ''' Takes no type parameter; the calculation type comes from locTpCalculo.
    ''' </summary>
    Private Sub BuscaSalAtivo()
        '**** CALCULO DAS VERBAS DE VALOR ÚNICO, BRUTO E LIQUIDO
        glbSQL = "  cdMatricula = " & snpProcesso("cdMatricula").Value
        glbSQL = glbSQL & " AND sqContrato = " & snpProcesso("sqContrato").Value
        ' Val("9") gives 9 and selects type 9. Any other text, including empty or non-numeric
        ' text, selects type 6, so the filter always names exactly one type.
        If Val(locTpCalculo) = 9 Then
            glbSQL = glbSQL & " and tpcalculo in(9)"
        Else
            glbSQL = glbSQL & " and tpcalculo in(6)"
        End If
        glbSQL = glbSQL & " AND DtCompetencia = #" & VBLibrary.VB6Methods.Format6(snpProcesso("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "# "
        ' Appended after the date clause, like the criteria strings in the other Busca methods.
        glbSQL = glbSQL & locSqlSerAtivo

        snpFilterFicha.Filter = glbSQL
        Dim snpFicha As VBLibrary.DAORecordset
        snpFicha = snpFilterFicha.OpenRecordset(Nothing, VBLibrary.DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

        Do Until snpFicha.EOF
            ' Each row goes to CalculaValor with code 5.
            CalculaValor(5, snpFicha("inOperacao").Value, snpFicha("inValor").Value, snpFicha("TpCategoria").Value, snpFicha("VlMensal").Value, snpFicha("VlIntegral").Value, snpFicha("inRetificacao").Value)

            snpFicha.MoveNext()
        Loop
        snpFicha.Close()

    End Sub
End Class

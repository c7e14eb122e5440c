' Creates SIPREV XML output files and looks up per-employee data from the company database to fill
' them. The lookup routines return nothing directly. Each one resets its own output fields, builds
' a query in the shared modSULIB.glbSQL, runs it through supCreateRecordset, and writes what it
' finds back into those fields. A caller therefore reads the fields right after the call, and a
' not-found case leaves the reset defaults in place. BuscaAfastamento depends on locDtCompetencia
' and the mskdtCompetencia text already holding the competence month.
Imports VBLibrary
Imports SULibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmSiprevGeraXML
    Inherits frmBase

    Private dadosSelecaoFuncionario As Seleciona
    Private snpBeneficiario As VBLibrary.DAORecordset
    Private snpWork As VBLibrary.DAORecordset
    Private snpWork2 As VBLibrary.DAORecordset
    Private snpEndereco As VBLibrary.DAORecordset
    Private locNivelCabecalho As Short
    Private locTabelaWork As String
    Private locNroArquivo As Short
    Private locNroArquivo2 As Short
    Private locData As Object
    Private locNumeroArquivo As Short
    Private locNomeArquivo As String
    Private locRegistro As String
    ''' <summary>
    ''' Start of the competence period. BuscaAfastamento uses it as the lower bound of the ranges it
    ''' checks, so it must be set before that call.
    ''' </summary>
    Private locDtCompetencia As Object
    ''' <summary>
    ''' Output folder for AbreArquivo. A trailing backslash is optional, because AbreArquivo adds
    ''' one only when it is missing.
    ''' </summary>
    Private locNmDiretorio As String
    ''' <summary>
    ''' Full path of the file most recently built by AbreArquivo, also shown in its error message.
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
    Private locCancela As Short
    Private LocNomeTabela As String
    Private locString As String
    Private LocTotalReg As Short
    Private LocDtFim As Object
    Private LocDtInicio As Object
    ''' <summary>
    ''' Numeric code whose last five digits start each output file name built by AbreArquivo.
    ''' </summary>
    Private locCdSiafi As Double
    Private locCdPoder As Short
    Private locCdRegime As Short
    Private locCdPlano As String
    Private locNomePlano As String
    Private locDataInicioPlano As String
    Private locSqEnvio As Short
    Private LocInQuebra As Short
    Private locArquivo As VBLibrary.VB6FixedString
    Private locTxtNomeArq As String
    Private locSelecionou As Short
    Private LocNivel As Short
    Private locSqlFicha As String
    Private x As Short
    Private Array9() As typQualquer
    Private Array10() As typQualquer
    Private Array11() As typQualquer
    Private Array12() As typQualquer
    Private Array13() As typQualquer
    Private Array14() As typQualquer
    Private Array15() As typQualquer
    Private Array16() As typQualquer
    Private Array116() As typQualquer
    Private Array17() As typQualquer
    Private Array18() As typQualquer
    Private Array19() As typQualquer
    Private Array20() As typQualquer
    Private locvalor9 As Double
    Private locvalor10 As Double
    Private locvalor11 As Double
    Private locvalor12 As Double
    Private locvalor13 As Double
    Private locvalor14 As Double
    Private locvalor15 As Double
    Private locvalor16 As Double
    Private locvalor116 As Double
    Private locvalor17 As Double
    Private locvalor18 As Double
    Private locvalor19 As Double
    Private locvalor20 As Double
    ''' <summary>
    ''' Results of BuscaBeneficiario. A CPF of 0 and a Null start date mean that no matching person
    ''' was found.
    ''' </summary>
    Private locCPFBeneficiario As Double
    Private locdtInicioRegistro As Object
    ''' <summary>
    ''' Results of BuscaDependenteSiprev, reset on every call to start motive 99, final motive 0 and
    ''' Null dates.
    ''' </summary>
    Private loccdMotivoInicio As Short
    Private locdtInicioMotivo As Object
    Private loccdMotivoFinal As Short
    Private locdtFinalMotivo As Object
    Private LocNaoTransita13Folha As Object
    Private locGrau As Short
    ''' <summary>
    ''' Results of BuscaAfastamento. Motive 0 and Null dates mean no leave overlaps the competence
    ''' month. Otherwise the motive holds the SIPREV code when a mapping exists, and the internal
    ''' code when it does not.
    ''' </summary>
    Private loccdAfastamento As Short
    Private locDtIncioAfastamento As Object
    Private locDtFimAfastamento As Object
    Private LocpessoaAnt As Double
    Private LocTotalDias As Integer
    Private locDtRef As String
    Private LocDrive As String
    Private LocCNPJ As String
    Private locFolhaPagamento As String
    Private glfInPrimeiraVez As Boolean
    Private glfPodeFecharForm As Boolean
    Private log As clsLog
    ''' <summary>
    ''' File type names. AbreArquivo keeps only the first three characters of the name it receives
    ''' when it builds the file name.
    ''' </summary>
    Private Const arqPensionista As String = "Pensionista"
    Private Const arqOrgao As String = "Orgao"
    Private Const arqCargo As String = "Cargo"
    Private Const arqCarreira As String = "Carreira"
    Private Const arqDependente As String = "Dependente"
    Private Const arqHistFinanceiro As String = "Histórico Financeiro"
    Private Const arqFuncaoGratificada As String = "Função Gratificada"
    Private Const arqHistoricoRGPS_RPPS As String = "Histórico de RGPS e RPPS"
    Private Const arqServidor As String = "Servidor"
    Private clsRelatorioCriticasSIPREV As clsRelatorioCriticasSIPREV

    Public Frame3D1 As VBLibrary.VB6ControlArray(Of SUControls.SUFrame)
    Public Label1 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public lblComum As VBLibrary.VB6ControlArray(Of SUControls.SULabel)

    ''' <summary>
    ''' Returns the opened file number, or -1 if the file cannot be created. The name is the
    ''' directory, five digits of locCdSiafi, three letters of PArquivo and .XML. For example,
    ''' locCdSiafi 123456 with "Servidor" gives 23456Ser.XML.
    ''' </summary>
    Private Function AbreArquivo(ByVal PArquivo As Object) As Short
        AbreArquivo = -1
        ' Errors from Dir6, Kill or FileOpen6 do not raise. They fall through to the Err.Number
        ' check after the open.
        On Error Resume Next
        Dim nroArquivo As Short = CShort(VB6FileMethods.FreeFile6(0))
        ' Format6 pads to six digits and Mid from position 2 drops the first one, so 7 becomes
        ' 000007 and then 00007.
        locNmArquivo = locNmDiretorio & If(Strings.Right(locNmDiretorio, 1) = "\", "", "\") & Mid(VB6Methods.Format6(locCdSiafi, "000000", 0, 0), 2) & Mid(CStr(PArquivo), 1, 3) & ".XML"
        ' An existing file with the same name is deleted before the file is opened again for
        ' output.
        If VB6Methods.Dir6(locNmArquivo, FileAttribute.Normal) <> "" Then
            Kill(locNmArquivo)
        End If
        VB6FileMethods.FileOpen6(nroArquivo, locNmArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number <> 0 Then
            modSULIB.supSMsgBox("Erro na Criação do Arquivo " & locNmArquivo & ".", 48)
            AbreArquivo = -1
            Exit Function
        End If
        AbreArquivo = nroArquivo
    End Function

    ''' <summary>
    ''' Finds a leave record for the matricula and contract that overlaps the competence month and
    ''' stores its motive and dates in the three afastamento fields. Only the first returned row is
    ''' used.
    ''' </summary>
    Private Sub BuscaAfastamento(ByVal PMatricula As Object, ByVal PContrato As Object)
        loccdAfastamento = 0
        locDtIncioAfastamento = VB6VariantMethods.Null6
        locDtFimAfastamento = VB6VariantMethods.Null6
        ' PMatricula and PContrato are concatenated without quotes, so they must hold numeric
        ' values.
        modSULIB.glbSQL = "Select * from HistoricoAfastamento where cdMatricula = " & PMatricula
        modSULIB.glbSQL = modSULIB.glbSQL & (" and sqcontrato = " & PContrato)
        ' The month end is built by prefixing "01/" to the mm/yyyy competence text, adding one
        ' month and subtracting one day. For competence 03/2024, 01/03/2024 becomes 01/04/2024 and
        ' then 31/03/2024. Dates are written into # literals as mm/dd/yyyy, the order Jet SQL
        ' expects.
        modSULIB.glbSQL = modSULIB.glbSQL & " AND ((HistoricoAfastamento.DtInicioAfastamento Between #" & VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "# And #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0), "00/0000", 0, 0))), "mm/dd/yyyy", 0, 0) & "#)"
        modSULIB.glbSQL = modSULIB.glbSQL & " OR (HistoricoAfastamento.DtFimAfastamento Between #" & VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "# And #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0))), "mm/dd/yyyy", 0, 0) & "#)"
        ' The last two branches catch leaves spanning the whole month: open-ended ones, and ones
        ' ending after the month. Both must start no later than the month's last day.
        modSULIB.glbSQL = modSULIB.glbSQL & " OR (HistoricoAfastamento.DtFimAfastamento is null"
        modSULIB.glbSQL = modSULIB.glbSQL & " AND HistoricoAfastamento.DtInicioAfastamento <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0), "00/0000", 0, 0), "00/0000", 0, 0))), "mm/dd/yyyy", 0, 0) & "#)"
        modSULIB.glbSQL = modSULIB.glbSQL & " OR (HistoricoAfastamento.DtFimAfastamento >  #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0), "00/0000", 0, 0), "00/0000", 0, 0))), "mm/dd/yyyy", 0, 0) & "#"
        modSULIB.glbSQL = modSULIB.glbSQL & " AND HistoricoAfastamento.DtInicioAfastamento <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0), "00/0000", 0, 0), "00/0000", 0, 0))), "mm/dd/yyyy", 0, 0) & "#))"
        Dim rs As VBLibrary.DAORecordset = Nothing
        ' Values are taken only when the recordset is created and has at least one row. Otherwise
        ' the defaults set at the top remain.
        If (Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, CType(2, TipoRecordset), modSUSQL.glbPlataforma, rs)) = 0 AndAlso Not rs.EOF Then
            loccdAfastamento = CShort(rs("cdMotivoAfastamento").Value)
            locDtIncioAfastamento = rs("dtInicioAfastamento").Value
            locDtFimAfastamento = rs("dtFimAfastamento").Value
            rs.Close()
            ' Translates the internal motive into its SIPREV code. When no mapping row exists, the
            ' internal code is kept.
            modSULIB.glbSQL = "Select cdAfastamentoSiprev from SiprevMotivoAfastamento where cdAfastamento = " & CStr(CInt(loccdAfastamento))
            If (Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, CType(2, TipoRecordset), modSUSQL.glbPlataforma, rs)) = 0 Then
                If Not rs.EOF Then
                    loccdAfastamento = CShort(rs("cdAfastamentoSiprev").Value)
                End If
                rs.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Looks up the CPF of a person matched by exact birth date and trimmed name. On a match, the
    ''' admission date passed in becomes the registration start date. If several people match, the
    ''' first row's CPF is taken.
    ''' </summary>
    Private Sub BuscaBeneficiario(ByVal Pdtadmissao As Object, ByVal pdtnascimento As Object, ByVal Pnome As Object)
        locCPFBeneficiario = 0
        locdtInicioRegistro = VB6VariantMethods.Null6
        modSULIB.glbSQL = "Select nrCPF from Pessoa "
        modSULIB.glbSQL = modSULIB.glbSQL & " where DtNascimento = #" & VB6Methods.Format6(pdtnascimento, "mm/dd/yyyy", 0, 0) & "#"
        ' supDuplicaAspas doubles any quotes in the name so it stays inside the double-quoted SQL
        ' literal.
        modSULIB.glbSQL = modSULIB.glbSQL & " and nmPessoa = """ & modSULIB.supDuplicaAspas(Trim(CStr(Pnome))) & """"
        Dim rs As VBLibrary.DAORecordset = Nothing
        If (Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, CType(2, TipoRecordset), modSUSQL.glbPlataforma, rs)) = 0 Then
            If Not rs.EOF Then
                locCPFBeneficiario = CDbl(rs("nrCPF").Value)
                locdtInicioRegistro = Pdtadmissao
            End If
            rs.Close()
        End If
    End Sub

    ''' <summary>
    ''' Resets the dependent's SIPREV start and final motives and dates to their defaults, then
    ''' queries SiprevDependente for the given matricula, contract and dependent code.
    ''' </summary>
    Private Sub BuscaDependenteSiprev(ByVal PMatricula As Object, ByVal PContrato As Object, ByVal pcddependente As Object)
        loccdMotivoInicio = 99
        loccdMotivoFinal = 0
        locdtInicioMotivo = VB6VariantMethods.Null6
        locdtFinalMotivo = VB6VariantMethods.Null6
        modSULIB.glbSQL = "Select cdMotivoInicio, cdMotivoFinal, DtInicio, DtFinal from SiprevDependente "
        modSULIB.glbSQL = modSULIB.glbSQL & (" where cdmatricula = " & PMatricula)
        modSULIB.glbSQL = modSULIB.glbSQL & ("   and sqContrato = " & PContrato)
        modSULIB.glbSQL = modSULIB.glbSQL & ("   and CdDependente = " & pcddependente)
        Dim rs As VBLibrary.DAORecordset = Nothing
        If (Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, CType(2, TipoRecordset), modSUSQL.glbPlataforma, rs)) = 0 Then
            rs.Close()
        End If
    End Sub
End Class

' Collects per-contract money totals by category from payroll ledger rows and prepares an output
' text file, as one form of a larger export. AbreArquivo creates the output file, and
' RmipProcuraOrgaoPai turns a location into the name of its parent unit. Each BuscaValor method
' works the same way: it sets a Filter on a shared recordset, opens a snapshot into snpWork,
' passes every row to CalculaValor with a fixed category index, closes snpWork, and then clamps
' its own total at zero. Before any BuscaValor call, snpFuncionario must sit on the current
' employee, and snpFilterFicha or snpEncargos must be open with the matching locSql fragments
' already set.
Option Strict Off
Option Explicit On


Imports VB = Microsoft.VisualBasic

Imports System.Data.SqlTypes

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.Comum.modComum
Imports System.Data.SqlClient

Imports VBLibrary

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class frmRMIPGera
    Inherits frmBase

    Dim dadosSelecaoFuncionario As Seleciona

    ''' <summary>
    ''' Shared cursor that every BuscaValor method reassigns and closes, so two of those methods
    ''' must never run nested or at the same time.
    ''' </summary>
    Private snpWork As DAORecordset
    Private snpWork2 As DAORecordset
    ''' <summary>
    ''' Current employee row: the ficha-based BuscaValor methods read its cdMatricula and Sqcontrato
    ''' to build their filters, so it must not be at EOF when they run.
    ''' </summary>
    Private snpFuncionario As DAORecordset
    Dim snpVerba As DAORecordset
    Private snpParametro As DAORecordset
    Private SnpDadosPessoa As DAORecordset


    Private locNivelCabecalho As Short

    Private locTabelaWork As String
    ''' <summary>
    ''' File number that AbreArquivo takes from FreeFile6 and returns on success.
    ''' </summary>
    Dim locNroArquivo As Short
    Dim locNroArquivo2 As Short
    Private locData As Object

    Private locNumeroArquivo As Short
    Private locNomeArquivo As String
    Private LocRegistro As String
    Private locDtCompetencia As Object
    Dim locnmDiretorio As String
    Dim locNmArquivo As String
    Private LocTemErro As Object
    Private LocInExiste As Short
    Private snpWk As DAORecordset
    Dim locnome As String
    Dim locRetorno As Short

    Dim locMascara As String

    Private LocTamanhoMascara As Short
    Private locContador As Short
    Private LocStringNova As String

    Private locCancela As Boolean

    Dim LocNomeTabela As String
    Dim locString As String

    Private LocTotalReg As Short
    Private LocDtFim As Object
    Private LocDtInicio As Object

    Private locCdSiafi As Double
    Private locCdPoder As Short
    Private locCdRegime As Short
    Private loccdPlano As String

    'Variáveis do plano
    Dim locNomePlano As String
    Dim locDataInicioPlano As String
    Dim locSqEnvio As Short

    'Variáveis quebra

    Private LocInQuebra As Short

    Private locArquivo As VB6FixedString


    'Velho
    Private locTxtNomeArq As String

    Private locSelecionou As Boolean


    Dim LocNivel As Short

    Private locNaEmpresa As String
    Private locSqlFicha As String

    Dim x As Short
    Dim locVerbaSalario() As typQualquer
    Dim locVerbaAdicTempoSer() As typQualquer
    Dim locVerbaGrat() As typQualquer
    Dim locVerbaOutrasVantagens() As typQualquer
    Dim locVerba13Sal() As typQualquer
    Dim locVerbaOutrasVantN() As typQualquer
    Dim locVerbaOutrasVantE() As typQualquer
    Dim locVerbaValAtrasados() As typQualquer
    Dim locVerbaDescPrevid() As typQualquer
    Dim locVerbaFaltas() As typQualquer
    Dim locVerbaRedutor() As typQualquer
    Dim locVerbaDevolRest() As typQualquer

    Dim locVerbasProcesso() As typQualquer
    Dim locVerbasFerias() As typQualquer
    Dim locVerbasEncargosINSS() As typQualquer
    Dim locVerbasEncargosFGTS() As typQualquer
    Dim locVerbasEncargosOutros() As typQualquer

    Private locCPFBeneficiario As Double

    Private locdtInicioRegistro As Object
    Private loccdMotivoInicio As Short
    Private locdtInicioMotivo As Object
    Private loccdMotivoFinal As Short
    Private locdtFinalMotivo As Object

    Private LocTransita13Folha As Object

    Private locGrau As Short

    Private loccdAfastamento As Short
    Private locDtIncioAfastamento As Object
    Private locDtFimAfastamento As Object

    Private LocpessoaAnt As Double
    Private locCdOrgao As Short
    Private PCodOrgao As Short

    Private locCdEmpresa As Short
    Private locNmEmpresa As String

    Private locTpcalculo As Short
    ''' <summary>
    ''' Each ficha fragment is appended straight after the matricula/contrato condition with no
    ''' separator, so it must be empty or start with its own " AND ...".
    ''' </summary>
    Private LocSeparador As String
    Private locSqlSalario As String
    Private locSqlSalAdicTempoServ As String
    Private locSqlGratificacao As String
    Private locSqlOutrasVantagens As String
    Private locSql13Salario As String
    Private locSqlOutrasVantNormais As String
    Private locSqlOutrasVantEventuais As String
    Private locSqlAtrasados As String

    Private locSqlDescPrevid As String
    Private locSqlFaltas As String
    Private locSqlRedutor As String
    Private locSqlDevRest As String
    Private locSqlProcesso As String
    Private locSqlFerias As String

    ''' <summary>
    ''' The encargos fragments are used as the entire Filter of snpEncargos, not appended to an
    ''' employee condition.
    ''' </summary>
    Private locSqlEncargosINSS As String
    Private locSqlEncargosFGTS As String
    Private locSqlEncargosOutros As String

    ''' <summary>
    ''' Per-category totals; each BuscaValor method sets its own total to 0 if it ends up negative.
    ''' </summary>
    Private locvlSalario As Double
    Private locVlAdicTempServ As Double
    Private locVlGratificacao As Double
    Private locVlOutrasVantags As Double
    Private locVl13Salario As Double
    Private locVlOutrasVantNormais As Double
    Private locVlOutrasVantEventuais As Double
    Private locVlAtrasados As Double
    Private locVlDescPrevid As Double
    Private locVlFaltas As Double
    Private locVlRedutor As Double
    Private locVlDevRest As Double
    Private locVlProcesso As Double
    Private locVlFerias As Double
    Private locVlEncargosINSS As Double
    Private locVlEncargosFGTS As Double
    Private locVlEncargosOutros As Double

    Private locValor As Double
    Dim LocTpRegime As String

    Private LoccdMatricula As Short
    'Diversos
    Dim LocDiasSemana As Short

    'Faixa salarial
    Private loccdFaixaSalarial As String
    Private locFaixaSalarial As String
    Private locFaixaSalarialUN As String

    Private locMascaraEstSal As String

    Private locSelecionouVerba As Boolean

    ''' <summary>
    ''' Ficha recordset that the BuscaValor methods narrow per employee and category through its
    ''' Filter property.
    ''' </summary>
    Private snpFilterFicha As DAORecordset
    Private snpFilterFichaProc As DAORecordset

    Dim locDiasMes As Short

    ''' <summary>
    ''' Charges recordset; because the encargos filters carry no employee condition, any limit to
    ''' one employee has to come from how this is opened or from the fragment text.
    ''' </summary>
    Dim snpEncargos As DAORecordset
    Dim snpVerbasOutras As DAORecordset

    Dim snpCargos As DAORecordset
    Private glfPodeFechar As Boolean

#Region "Código gerado pelo Windows Form Designer"
    Public Frame3D1 As VBLibrary.VB6ControlArray(Of SUControls.SUFrame)
    Public Label7 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)

#End Region

    ''' <summary>
    ''' Returns the file number of a newly created output file, or -1 before a successful open, and
    ''' ignores PArquivo by taking the path from txtNMArquivo.
    ''' </summary>
    Private Function AbreArquivo(PArquivo As Object) As Short

        AbreArquivo = -1

        Do
            ' Resume Next lets the code check Err().Number right after FileOpen6 instead of
            ' jumping to a handler.
            On Error Resume Next

            locNroArquivo = CShort(VB6FileMethods.FreeFile6(0))

            locNmArquivo = txtNMArquivo.Text
            ' Any existing file at the path is deleted first, so the export always starts empty.
            If VB6Methods.Dir6(locNmArquivo, FileAttribute.Normal) <> "" Then
                Kill(locNmArquivo)
            End If


            VB6FileMethods.FileOpen6(locNroArquivo, locNmArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            ' On failure the user is told, the half-made file is removed, and the unconditional Do
            ' loop tries again; only a successful open leaves the function.
            If Err().Number Then
                supSMsgBox("Erro na criação do arquivo " & locNmArquivo & ".", MsgBoxStyle.Exclamation)
                On Error Resume Next
                VB6FileMethods.FileClose6(1)
                Kill(locNmArquivo)
                AbreArquivo = -1
            Else
                AbreArquivo = locNroArquivo
                Exit Function
            End If

        Loop

    End Function

    ''' <summary>
    ''' Returns the nmLotacao of the unit above the given local at the organograma's nrNivelFilial
    ''' level, or "" if a query fails, the local has no lotacao, or nrNivelFilial is 0.
    ''' </summary>
    Private Function RmipProcuraOrgaoPai(PLocal As Object, POrganograma As Object) As String
        Dim snpOrganograma As DAORecordset = Nothing, snpLotacao As DAORecordset = Nothing
        Dim locNiveis() As String
        Dim locCdLotacaoPai As Object = Nothing

        RmipProcuraOrgaoPai = ""

        glbSQL = "Select * from Organograma where Organograma.CdOrganograma = " & POrganograma
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpOrganograma) Then
            Exit Function
        End If

        glbSQL = "Select * from Lotacao where CdOrganograma = " & snpOrganograma("cdOrganograma").Value & " and cdLocal = " & PLocal
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpLotacao) Then
            snpOrganograma.Close()
            Exit Function
        End If

        If Not snpLotacao.EOF Then
            ' The lotacao code is formatted with the organograma mask and split on "."; for
            ' example, a formatted code "01.02.003" gives segments "01", "02", "003".
            locNiveis = VB6Methods.Split6(CStr(supEditaMascara(CStr(snpLotacao("cdLotacao").Value), CStr(snpOrganograma("dsMascara").Value))), ".", -1, CompareMethod.Binary)
            If Not snpOrganograma("nrNivelFilial").Value = 0 Then
                ' nrNivelFilial counts levels from 1, so with level 2 and the example above, index
                ' 1 picks "02" as the parent code.
                locCdLotacaoPai = locNiveis(CInt(snpOrganograma("nrNivelFilial").Value - 1))
                snpLotacao.Close()

                glbSQL = "Select nmLotacao from Lotacao where CdOrganograma = " & snpOrganograma("cdOrganograma").Value
                glbSQL &= "  and NrNivel = " & snpOrganograma("nrNivelFilial").Value
                ' Single quotes in the code are doubled so the value cannot break out of the SQL
                ' string literal.
                glbSQL &= "  and CDLOTACAO = '" & Replace(CStr(locCdLotacaoPai), "'", "''") & "'"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpLotacao) Then
                    snpOrganograma.Close()
                    Exit Function
                End If

                ' The parent is looked up by organograma, level and code together, because the
                ' same code text can appear at other levels.
                RmipProcuraOrgaoPai = CStr(snpLotacao("nmLotacao").Value)
                snpLotacao.Close()
                snpOrganograma.Close()
            End If
        End If

    End Function

    ''' <summary>
    ''' Feeds every ficha row of the current contract that matches locSql13Salario into CalculaValor
    ''' as category 5.
    ''' </summary>
    Private Sub BuscaValor13Salario()

        glbSQL = "cdMatricula = " & snpFuncionario("cdMatricula").Value
        ' With cdMatricula 123 and Sqcontrato 1, the filter starts "cdMatricula = 123 AND
        ' sqContrato = 1" and the category fragment follows.
        glbSQL = glbSQL & " AND sqContrato = " & snpFuncionario("Sqcontrato").Value

        glbSQL = glbSQL & locSql13Salario
        ' In DAO a Filter only affects recordsets opened from this one afterward, so it must be
        ' set before OpenRecordset.
        snpFilterFicha.Filter = glbSQL
        snpWork = snpFilterFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

        Do While snpWork.EOF = False


            Call CalculaValor(5, snpWork("inOperacao").Value, snpWork("InValor").Value, snpWork("TpCategoria").Value, snpWork("vlMensal").Value, snpWork("vlIntegral").Value, snpWork("inRetificacao").Value)


            snpWork.MoveNext()
        Loop

        snpWork.Close()

        ' When reversals or discounts outweigh credits, the category is reported as 0 rather than
        ' as a negative amount.
        If locVl13Salario < 0 Then locVl13Salario = 0

    End Sub

    ''' <summary>
    ''' Same filter-then-accumulate pattern as BuscaValor13Salario, using locSqlSalAdicTempoServ and
    ''' category 2.
    ''' </summary>
    Private Sub BuscaValorAdicTempServ()
        glbSQL = "cdMatricula = " & snpFuncionario("cdMatricula").Value
        glbSQL = glbSQL & " AND sqContrato = " & snpFuncionario("Sqcontrato").Value

        glbSQL = glbSQL & locSqlSalAdicTempoServ
        snpFilterFicha.Filter = glbSQL
        snpWork = snpFilterFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

        Do While snpWork.EOF = False


            Call CalculaValor(2, snpWork("inOperacao").Value, snpWork("InValor").Value, snpWork("TpCategoria").Value, snpWork("vlMensal").Value, snpWork("vlIntegral").Value, snpWork("inRetificacao").Value)


            snpWork.MoveNext()
        Loop

        snpWork.Close()

        If locVlAdicTempServ < 0 Then locVlAdicTempServ = 0

    End Sub

    ''' <summary>
    ''' Category 8 over the rows that match locSqlAtrasados for the current contract.
    ''' </summary>
    Private Sub BuscaValorAtrasados()
        glbSQL = "cdMatricula = " & snpFuncionario("cdMatricula").Value
        glbSQL = glbSQL & " AND sqContrato = " & snpFuncionario("Sqcontrato").Value

        glbSQL = glbSQL & locSqlAtrasados
        snpFilterFicha.Filter = glbSQL
        snpWork = snpFilterFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

        Do While snpWork.EOF = False


            Call CalculaValor(8, snpWork("inOperacao").Value, snpWork("InValor").Value, snpWork("TpCategoria").Value, snpWork("vlMensal").Value, snpWork("vlIntegral").Value, snpWork("inRetificacao").Value)

            snpWork.MoveNext()
        Loop

        snpWork.Close()

        If locVlAtrasados < 0 Then locVlAtrasados = 0

    End Sub

    ''' <summary>
    ''' Category 9 over the rows that match locSqlDescPrevid; this uses While/End While, which
    ''' behaves the same as the Do While loops elsewhere.
    ''' </summary>
    Private Sub BuscaValorDescPrevid()
        glbSQL = "cdMatricula = " & snpFuncionario("cdMatricula").Value
        glbSQL = glbSQL & " AND sqContrato = " & snpFuncionario("Sqcontrato").Value

        glbSQL = glbSQL & locSqlDescPrevid
        snpFilterFicha.Filter = glbSQL
        snpWork = snpFilterFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

        While snpWork.EOF = False


            Call CalculaValor(9, snpWork("inOperacao").Value, snpWork("InValor").Value, snpWork("TpCategoria").Value, snpWork("vlMensal").Value, snpWork("vlIntegral").Value, snpWork("inRetificacao").Value)

            snpWork.MoveNext()
        End While
        snpWork.Close()

        ' This discount total is also floored at 0, so a net credit in this category never shows
        ' up as negative.
        If locVlDescPrevid < 0 Then locVlDescPrevid = 0

    End Sub

    ''' <summary>
    ''' Category 12 over the rows that match locSqlDevRest for the current contract.
    ''' </summary>
    Private Sub BuscaValorDevolRest()
        glbSQL = "cdMatricula = " & snpFuncionario("cdMatricula").Value
        glbSQL = glbSQL & " AND sqContrato = " & snpFuncionario("Sqcontrato").Value

        glbSQL = glbSQL & locSqlDevRest
        snpFilterFicha.Filter = glbSQL
        snpWork = snpFilterFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

        While snpWork.EOF = False


            Call CalculaValor(12, snpWork("inOperacao").Value, snpWork("InValor").Value, snpWork("TpCategoria").Value, snpWork("vlMensal").Value, snpWork("vlIntegral").Value, snpWork("inRetificacao").Value)

            snpWork.MoveNext()
        End While
        snpWork.Close()

        If locVlDevRest < 0 Then locVlDevRest = 0

    End Sub

    ''' <summary>
    ''' Category 15: uses snpEncargos and only the INSS fragment, without adding the current
    ''' employee's matricula and contrato.
    ''' </summary>
    Private Sub BuscaValorEncargosINSS()

        snpEncargos.Filter = locSqlEncargosINSS
        ' A snapshot copy leaves snpEncargos free for the next encargos method to filter again.
        snpWork = snpEncargos.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

        While snpWork.EOF = False


            Call CalculaValor(15, snpWork("inOperacao").Value, snpWork("InValor").Value, snpWork("TpCategoria").Value, snpWork("vlMensal").Value, snpWork("vlIntegral").Value, snpWork("inRetificacao").Value)

            snpWork.MoveNext()
        End While
        snpWork.Close()

        If locVlEncargosINSS < 0 Then locVlEncargosINSS = 0

    End Sub

    ''' <summary>
    ''' Category 16 over the charges rows that match locSqlEncargosFGTS.
    ''' </summary>
    Private Sub BuscaValorEncargosFGTS()

        snpEncargos.Filter = locSqlEncargosFGTS
        snpWork = snpEncargos.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

        While snpWork.EOF = False


            Call CalculaValor(16, snpWork("inOperacao").Value, snpWork("InValor").Value, snpWork("TpCategoria").Value, snpWork("vlMensal").Value, snpWork("vlIntegral").Value, snpWork("inRetificacao").Value)

            snpWork.MoveNext()
        End While
        snpWork.Close()

        If locVlEncargosFGTS < 0 Then locVlEncargosFGTS = 0

    End Sub

    ''' <summary>
    ''' Category 17 over the charges rows that match locSqlEncargosOutros, closing snpWork before
    ''' the next method reuses it.
    ''' </summary>
    Private Sub BuscaValorEncargosOutros()

        snpEncargos.Filter = locSqlEncargosOutros
        snpWork = snpEncargos.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

        While snpWork.EOF = False


            Call CalculaValor(17, snpWork("inOperacao").Value, snpWork("InValor").Value, snpWork("TpCategoria").Value, snpWork("vlMensal").Value, snpWork("vlIntegral").Value, snpWork("inRetificacao").Value)

            snpWork.MoveNext()
        End While
        snpWork.Close()

        If locVlEncargosOutros < 0 Then locVlEncargosOutros = 0

    End Sub

    ''' <summary>
    ''' Category 10 over the rows that match locSqlFaltas for the current contract; a net negative
    ''' total is set to 0 afterward.
    ''' </summary>
    Private Sub BuscaValorFaltas()
        glbSQL = "cdMatricula = " & snpFuncionario("cdMatricula").Value
        glbSQL = glbSQL & " AND sqContrato = " & snpFuncionario("Sqcontrato").Value

        glbSQL = glbSQL & locSqlFaltas
        snpFilterFicha.Filter = glbSQL
        snpWork = snpFilterFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

        While snpWork.EOF = False


            Call CalculaValor(10, snpWork("inOperacao").Value, snpWork("InValor").Value, snpWork("TpCategoria").Value, snpWork("vlMensal").Value, snpWork("vlIntegral").Value, snpWork("inRetificacao").Value)

            snpWork.MoveNext()
        End While
        snpWork.Close()

        If locVlFaltas < 0 Then locVlFaltas = 0

    End Sub

    ''' <summary>
    ''' Category 13 over the ficha rows that match locSqlFerias; snpFilterFicha must already be
    ''' open, or setting its Filter fails.
    ''' </summary>
    Private Sub BuscaValorFerias()
        glbSQL = "cdMatricula = " & snpFuncionario("cdMatricula").Value
        glbSQL = glbSQL & " AND sqContrato = " & snpFuncionario("Sqcontrato").Value

        glbSQL = glbSQL & locSqlFerias
        snpFilterFicha.Filter = glbSQL
        snpWork = snpFilterFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

        Do While snpWork.EOF = False


            Call CalculaValor(13, snpWork("inOperacao").Value, snpWork("InValor").Value, snpWork("TpCategoria").Value, snpWork("vlMensal").Value, snpWork("vlIntegral").Value, snpWork("inRetificacao").Value)

            snpWork.MoveNext()
        Loop

        snpWork.Close()

        If locVlFerias < 0 Then locVlFerias = 0

    End Sub
End Class

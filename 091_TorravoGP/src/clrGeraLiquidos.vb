' Marks selected net-pay rows as paid and stamps dispatch dates on blocked-credit history, and
' loads lookup data for the screen. The update routines take their keys from the current
' snpSelecao row, the competence date and the chosen calculation type. carregaTpCalculo fills the
' calculation-type combo and sets locTpCalculo, which AtualizaParcela later filters on, so it must
' run first. BuscaRegistroSelecionado resolves header and trailer record sequence numbers from the
' file-format rows. The remaining functions each return one value, with a default when no row is
' found.
Imports System.Data.OleDb
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls
Imports GARMETIX.Febraban

Partial Public Class clrGeraLiquidos
    Inherits SUControlador

    Private snpFormatacao As VBLibrary.DAORecordset
    Private snpFormatacaoArquivo As DAORecordset
    ''' <summary>
    ''' The current row supplies the matricula, contract, net-pay kind, pension type and beneficiary
    ''' keys for both update routines, so it must be positioned on a record before either is called.
    ''' </summary>
    Private snpSelecao As DAORecordset
    Private snpEmpresa As DAORecordset
    Private snpWork As VBLibrary.DAORecordset

    ''' <summary>
    ''' Competence date matched against dtCompetencia. AtualizaParcela converts it with CDate6
    ''' first, while AtualizaParcelaBloqueado formats it directly.
    ''' </summary>
    Dim locTabelaWork, LocDtMovimento, locData As Object
    Dim locPrimeiraVez, locBanco, locNumeroSequencial As Short
    Dim locNrBytesRegistro As Short
    Dim locTotalLancamentos As Double
    Dim locErro As Short
    Dim locNrDiasUteis As Short
    Dim locAgencia As Short
    Dim locValorTotal As Decimal
    Dim locValorTotalAgencia As Decimal
    Dim locDataGravacao As Object
    Dim LocCdOrganogramaContabil As Short
    Dim LocContadorInt As Double

    Dim locTpCalculo As Short
    Dim locColunaTotal As Short
    Dim locTotalBanco As Decimal
    Dim locTemSequencia As Short
    Dim LinhaTrabalho() As String
    Dim LocTamanhoMascara As Short
    ''' <summary>
    ''' Header and trailer record sequence numbers, filled by BuscaRegistroSelecionado.
    ''' </summary>
    Dim LocTpRegHeader, LocTpRegTrailer As Short
    Dim LoccdCampoTotalizacao() As Short
    Dim LocdsCampoTotalizacao() As String
    Dim LocvlCampoTotalizacao() As Double
    Dim LocvlAcumulado() As Double
    Dim LocTotalTipoCC() As GlbTotais
    Dim locVerbas() As typverbas
    Dim SnpFichaFinanceira As DAORecordset
    Dim locCancela As Boolean
    Dim LocCdContador As Double
    Dim inImpressao As Boolean
    Dim snpbloqueado As DAORecordset
    Dim locRejeita, locNumeroArquivo As Short
    Dim snpBeneficiario As DAORecordset
    Dim LocNaoTransitaResciFolha As Object

    Public WithEvents mskdtPagamentoArquivo As SUControls.ISUMask
    Public WithEvents chkAtualiza As SUControls.ISUCheckBox
    Public WithEvents mskCdFormatacao As SUControls.ISUMask
    Public WithEvents cbotpRegHeader As SUControls.ISUComboBox
    Public WithEvents cbotpRegTrailer As SUControls.ISUComboBox
    Public WithEvents cboTpCalculo As SUControls.ISUComboBox

    '------------------------------------------------------------------------------------
    Private Sub AtualizaParcela(ByVal PDataPagamento As Object)

        Dim e As Boolean

        ' Sets inPago to B, escaped and wrapped in double quotes. Dates use #mm/dd/yyyy# literals,
        ' so the month always comes first whatever the locale.
        glbSQL = "UPDATE Liquido set inPago = " & Chr(34) & supDuplicaAspas("B") & Chr(34)
        glbSQL = glbSQL & " Where CdMatricula = " & snpSelecao.Fields("cdMatricula").Value
        glbSQL = glbSQL & " AND SqContrato = " & snpSelecao.Fields("Sqcontrato").Value
        glbSQL = glbSQL & " and dtCompetencia = #" & Format6(CDate6(LocDtMovimento), "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " AND TpCalculo = " & CStr(locTpCalculo)
        ' Only calculation types 8, 9 and 10 add the sqHabilitacao filter. It is taken unquoted
        ' from the combo text, so for those types the combo must hold a number.
        If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
            glbSQL = glbSQL & " AND sqHabilitacao = " & cboSqCalculo.Text
        End If
        glbSQL = glbSQL & " and dtPagamento = #" & Format6(PDataPagamento, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " and inLiquido = " & snpSelecao.Fields("inLiquido").Value
        glbSQL = glbSQL & " and tpPensao = " & snpSelecao.Fields("tpPensao").Value
        glbSQL = glbSQL & " and cdBeneficiario = " & snpSelecao.Fields("cdBeneficiario").Value

        e = Not supCreateRecordset(glbSQL, 128,
           glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynamic, glbPlataforma)

    End Sub

    '------------------------------------------------------------------------------------
    Private Sub AtualizaParcelaBloqueado()

        Dim e As Boolean

        ' Uses the payment date from the mask as the dispatch date on the blocked-credit history
        ' of the selected contract and competence.
        glbSQL = "UPDATE HistoricoCreditoBloqueado set dtEnvio = #" & Format6(CDate6(mskdtPagamentoArquivo.FormattedText), "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " Where CdMatricula = " & snpSelecao.Fields("cdMatricula").Value
        glbSQL = glbSQL & " AND SqContrato = " & snpSelecao.Fields("Sqcontrato").Value
        glbSQL = glbSQL & " and dtCompetencia = #" & Format6(LocDtMovimento, "mm/dd/yyyy") & "#"

        e = Not supCreateRecordset(glbSQL, 128,
           glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynamic, glbPlataforma)

        ' Net-pay rows are updated only when no error is pending and the checkbox is unchecked.
        ' The row's own DtPagamento is passed, so AtualizaParcela matches the existing payment
        ' date.
        If Err.Number = 0 Then
            If chkAtualiza.Value = 0 Then
                '--- Verifica se foi paga para efetuar alteração da existente
                AtualizaParcela(snpSelecao.Fields("DtPagamento").Value)
            End If
        End If

    End Sub

    '---------------------------------------------------------------------------------------
    Private Sub carregaTpCalculo()

        Dim e As Boolean
        Dim lindice As Short

        ' Code 11 is excluded. Rows arrive in descending code order, which also becomes the combo
        ' order.
        glbSQL = "SELECT * FROM TipoCalculo WHERE cdTipoCalculo <> 11 ORDER BY cdtipoCalculo DESC"

        e = Not supCreateRecordset(glbSQL, 0,
           glbDatabase, glbDataBaseODBC, TipoRecordset.Fast_Forward_Only, glbPlataforma)

        If e = False Then
            With glbSnapShot
                ' On an empty table the selection is cleared and locTpCalculo is reset to 0, and
                ' the loop adds nothing.
                If .EOF Then
                    locTpCalculo = 0
                    cboTpCalculo.ListIndex = -1
                End If
                ' lindice starts at -1 and is incremented before each AddItem, so it equals the
                ' new item's index. For example, if Folha Mensal is the third row read, ListIndex
                ' becomes 2.
                lindice = -1
                cboTpCalculo.Clear()
                Do While Not .EOF

                    lindice += 1
                    cboTpCalculo.AddItem(.Fields("dsTipoCalculo").Value)
                    If .Fields("dsTipoCalculo").Value = "Folha Mensal" Then
                        locTpCalculo = .Fields("cdTipoCalculo").Value
                        cboTpCalculo.ListIndex = lindice
                    End If

                    .MoveNext()
                Loop

                .Close()

            End With

        End If

    End Sub

    '---------------------------------------------------------------------------------------
    Private Sub BuscaRegistroSelecionado(ByVal PTipo As Object)

        Dim e As Boolean
        Dim i As DAORecordset

        ' Both the mask text and PTipo are concatenated unquoted, so both must be numeric.
        glbSQL = "SELECT * FROM FormatacaoArquivo WHERE cdFormatacao = " & mskCdFormatacao.Text
        glbSQL = glbSQL & " AND cdTipoFormatacao = " & PTipo

        e = Not supCreateRecordset(glbSQL, 0,
           glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Fast_Forward_Only, glbPlataforma, i)

        If e = False Then
            ' Every row is scanned. If several rows match, the last one wins. When none matches,
            ' the header or trailer field keeps its earlier value.
            Do While Not i.EOF()
                If i.Fields("dsCampo").Value = cbotpRegHeader.Text Then
                    LocTpRegHeader = i.Fields("nrSequenciaTipoRegistro").Value
                End If
                If i.Fields("dsCampo").Value = cbotpRegTrailer.Text Then
                    LocTpRegTrailer = i.Fields("nrSequenciaTipoRegistro").Value
                End If
                i.MoveNext()
            Loop

            i.Close()
        End If

    End Sub

    '---------------------------------------------------------------------------------------
    Private Function BuscaRegistro(ByVal PTipo As Object) As String

        Dim e As Boolean
        Dim i As VBLibrary.DAORecordset
        ' A single space is returned when the query fails or the code has no row.
        Dim TpRegistro As String = " "

        glbSQL = "select * from TipoClassificacaoContabil where cdTipoClassificacao ='" & PTipo & "'"

        e = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                                glbDatabaseEmpresaODBC, TipoRecordset.Fast_Forward_Only, glbPlataforma, i)

        If e = False Then
            If i.EOF = False Then
                TpRegistro = i.Fields("tpRegistro").Value
            End If
            i.Close()

        End If
        Return TpRegistro

    End Function

    '----------------------------------------------------------------------------------------
    Private Function BuscaSiglaUFfilial(ByVal PcdPais As Object, ByVal PcdUF As Object) As String

        Dim e As Boolean

        ' The result is empty when the query fails or no state matches the country and state
        ' codes.
        BuscaSiglaUFfilial = ""

        ' With no recordset argument, the rows are read from the shared glbSnapShot, which is
        ' closed here. Its earlier contents therefore cannot be relied on after this call.
        If (Not supCreateRecordset("Select * from UnidadeFederacao where cdPais = " & PcdPais & " and cdUF = " & PcdUF, 0, _
                               glbDatabase, glbDataBaseODBC, TipoRecordset.Fast_Forward_Only, glbPlataforma)) = False Then

            If glbSnapShot.EOF = False Then
                BuscaSiglaUFfilial = glbSnapShot.Fields("SgUF").Value
            End If
            glbSnapShot.Close()

        End If

    End Function

End Class

' Builds the post-payroll payment text file from a SULibrary container, and also looks up
' health-plan indicators and builds payroll identifiers for the SIAPC export. The container first
' gets its eight fields from subInicializaContainerPagamentoPos and is filled field by field
' through subAdicionaRegistroContainerPagamentoPos. funGeraArquivoPagamentoPosFolha then walks it,
' writing a header, one line per record and a trailer with the record count. The two Buscar
' lookups query SELLEBEX_VERBAS_SAUDE by payroll item code and fall back to a default when nothing
' is found.
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary

Partial Module modSIAPC2018

    ''' <summary>
    ''' Field positions for the payment container; the values 1 to 8 follow the order in which
    ''' subInicializaContainerPagamentoPos adds the fields.
    ''' </summary>
    Friend Enum enumCamposArquivoPagamentoPosFolha
        enuIdentificadorFolhaPagamento = 1
        enuRegistroFuncionario = 2
        enuDataPagamento = 3
        enuValorLiquido = 4
        enuBanco = 5
        enuAgencia = 6
        enuContaCorrente = 7
        enuUltimoPagamento = 8
    End Enum


    ''' <summary>
    ''' Payroll type codes; the numbering jumps from 6 to 9 for enumOutros.
    ''' </summary>
    Friend Enum enumTipoFolhaPagamentoTCE
        enumFolhaNormal = 1
        enum13Salario = 2
        enuFerias = 3
        enumRescisao = 4
        enumComplementarSuplementar = 5
        enumAfastamento = 6
        enumOutros = 9
    End Enum

    Private Sub subInicializaContainerPagamentoPos(ByVal parRegistroPagamentoPos As SULibrary.clsContainer)

        Call parRegistroPagamentoPos.AddField("IdentificadorFolhaPagamento", SULibrary.enuContainerDataType.Text)
        Call parRegistroPagamentoPos.AddField("RegistroFuncionario", SULibrary.enuContainerDataType.Text)
        Call parRegistroPagamentoPos.AddField("DataPagamento", SULibrary.enuContainerDataType.Text)
        Call parRegistroPagamentoPos.AddField("ValorLiquido", SULibrary.enuContainerDataType.Float)
        Call parRegistroPagamentoPos.AddField("Banco", SULibrary.enuContainerDataType.Text)
        Call parRegistroPagamentoPos.AddField("Agencia", SULibrary.enuContainerDataType.Text)
        Call parRegistroPagamentoPos.AddField("ContaCorrente", SULibrary.enuContainerDataType.Text)
        Call parRegistroPagamentoPos.AddField("UltimoPagamento", SULibrary.enuContainerDataType.Logico)
    End Sub

    Private Sub subAdicionaRegistroContainerPagamentoPos(ByRef parRegistroPagamentoPos As SULibrary.clsContainer, ByVal parCampo As Integer, ByVal parValorCampo As String)

        ' Every field, including the Float and logical ones, is assigned through its string form.
        parRegistroPagamentoPos.Field(parCampo).AsString = parValorCampo

    End Sub

    ''' <summary>
    ''' Returns True after writing PAGTO_POS.TXT completely and False if any step raises an error;
    ''' on success the container cursor is left past its last record.
    ''' </summary>
    Private Function funGeraArquivoPagamentoPosFolha(ByRef parRegistroPagamentoPos As SULibrary.clsContainer, ByRef parForm As frmSELLEBEXSiapcGera) As Boolean

        Dim lngNumArquivo As Integer
        Dim llngNumReg As Integer

        Dim lstrArquivo As String
        Dim lstrValor As String

        ' Relative name, so the file is read and written in the process's current directory.
        lstrArquivo = "PAGTO_POS.TXT"

        On Error GoTo errGeraArquivoPagamentoPos


        ' An existing copy is deleted first, so each run starts from an empty file.
        If Dir(lstrArquivo) <> "" Then

            Call Kill(lstrArquivo)

        End If

        ' The cursor is rewound only when there are records to read.
        If parRegistroPagamentoPos.RecCount > 0 Then

            Call parRegistroPagamentoPos.MoveFirst()

        End If

        lngNumArquivo = VB6FileMethods.FreeFile6(0)

        Call VB6FileMethods.FileOpen6(lngNumArquivo, lstrArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        ' The header line comes from the form's controller and is written before any detail line.
        Call VB6FileMethods.FilePrintLine6(lngNumArquivo, parForm.Controlador.locCabecalho)

        llngNumReg = 0

        ' Fields are joined with no delimiter, so the length of each stored string fixes the
        ' column positions in the line.
        While Not parRegistroPagamentoPos.EOF

            lstrValor = ""

            ' Identificador Folha Pagamento
            lstrValor = parRegistroPagamentoPos.FieldByName("IdentificadorFolhaPagamento").AsString

            ' Registro do Servidor
            lstrValor = lstrValor & parRegistroPagamentoPos.FieldByName("RegistroFuncionario").AsString

            ' Data do Pagamento
            lstrValor = lstrValor & parRegistroPagamentoPos.FieldByName("DataPagamento").AsString

            ' Valor líquido a ser pago para o servidor
            lstrValor = lstrValor & parRegistroPagamentoPos.FieldByName("ValorLiquido").AsString

            ' Código do Banco
            lstrValor = lstrValor & parRegistroPagamentoPos.FieldByName("Banco").AsString

            ' Agência para Crédito
            lstrValor = lstrValor & parRegistroPagamentoPos.FieldByName("Agencia").AsString

            ' Conta Corrente para Crédito
            lstrValor = lstrValor & parRegistroPagamentoPos.FieldByName("ContaCorrente").AsString

            ' ultimo pagamento
            lstrValor = lstrValor & "S"

            Call VB6FileMethods.FilePrintLine6(lngNumArquivo, lstrValor)

            llngNumReg = llngNumReg + 1

            Call parRegistroPagamentoPos.MoveNext()

        End While

        ' este é o registro finalizador
        lstrValor = "FINALIZADOR" & VB6Methods.Format6(VB6Methods.Format6(llngNumReg, "0000000000", 0, 0), "@@@@@@@@@@", 0, 0)
        ' Trailer with the number of detail lines, zero-padded to ten digits; for example, 7
        ' records give FINALIZADOR0000000007, and the header is not counted.
        Call VB6FileMethods.FilePrintLine6(lngNumArquivo, lstrValor)

        Call VB6FileMethods.FileClose6(lngNumArquivo)

        funGeraArquivoPagamentoPosFolha = True


        Exit Function

' Any error jumps here and the function reports failure.
errGeraArquivoPagamentoPos:

        funGeraArquivoPagamentoPosFolha = False


    End Function



    ''' <summary>
    ''' Returns the health incidence indicator for a payroll item code; X covers a NULL column, a
    ''' missing row and a failed query alike. Only the first returned row is read.
    ''' </summary>
    Private Function BuscarIndicadorIncidenciaSaude(ByVal parcdVerba As Integer) As String
        Dim sql As String
        Dim dbResultado As DAORecordset
        Dim strIndicadorIncidenciaSaude As String

        strIndicadorIncidenciaSaude = "X"

        sql = "SELECT COALESCE(INDICADOR_INCIDENCIA,'X') as INDICADOR_INCIDENCIA "
        sql = sql & "FROM SELLEBEX_VERBAS_SAUDE "
        sql = sql & "WHERE CD_VERBA = " & parcdVerba

        If supConsultaSQL(sql, 0, glbDatabaseEmpresaODBC, dbResultado) Then
            If Not dbResultado.EOF Then
                strIndicadorIncidenciaSaude = dbResultado("INDICADOR_INCIDENCIA").Value
            End If
            dbResultado.Close()
        End If

        BuscarIndicadorIncidenciaSaude = strIndicadorIncidenciaSaude
    End Function

    ''' <summary>
    ''' Same lookup for the discount indicator, which defaults to 0 for a NULL column, no row or a
    ''' failed query.
    ''' </summary>
    Private Function BuscarIndicadorDescontoSaude(ByVal parcdVerba As Integer) As Short
        Dim sql As String
        Dim dbResultado As DAORecordset
        Dim strIndicadorDescontoSaude As Short

        strIndicadorDescontoSaude = 0

        sql = "SELECT COALESCE(INDICADOR_DESCONTO,0) as INDICADOR_DESCONTO "
        sql = sql & "FROM SELLEBEX_VERBAS_SAUDE "
        sql = sql & "WHERE CD_VERBA = " & parcdVerba

        If supConsultaSQL(sql, 0, glbDatabaseEmpresaODBC, dbResultado) Then
            If Not dbResultado.EOF Then
                strIndicadorDescontoSaude = dbResultado("INDICADOR_DESCONTO").Value
            End If

            dbResultado.Close()
        End If

        BuscarIndicadorDescontoSaude = strIndicadorDescontoSaude
    End Function


    Friend Enum TipoDePrevidencia
        enuINSS = 0
        enuFundo = 1
    End Enum

    ''' <summary>
    ''' Builds a payroll identifier from the company code, competence month, calculation type and
    ''' habilitation sequence, each as at least two digits, then right-pads it with zeros to 12
    ''' characters. Example: company 3, May, type 1 and sequence 2 give 03050102, padded to
    ''' 030501020000. A missing date or sequence becomes 00; a part of 100 or more widens the
    ''' string, and PadRight never shortens it.
    ''' </summary>
    Private Function ObterIdentificadorDaFolha(ByVal snpProcesso As DAORecordset, ByVal tipoCalculo As Integer) As String
        Dim mesReferencia As Integer = IIf(snpProcesso("dtCompetencia").Value <> Nothing, CDate(snpProcesso("dtCompetencia").Value).Month, 0)

        Dim sequenciaHabilitacao As Integer = IIf(snpProcesso("sqHabilitacao").Value <> Nothing, CInt(snpProcesso("sqHabilitacao").Value), 0)

        Dim identificador As String

        identificador = String.Format("{0}{1}{2}{3}", glbCdEmpresa.ToString("D2"), mesReferencia.ToString("D2"), tipoCalculo.ToString("D2"), sequenciaHabilitacao.ToString("D2")).PadRight(12, "0"c)

        ObterIdentificadorDaFolha = identificador
    End Function


End Module

' Supplies the lookup lists and database queries behind a liquidation-document form. Construction
' fills four in-memory containers: operations, document types, invoice series and objects. Each
' row has a UF tag, a display text and a stored value, and the rows chosen depend on the
' municipality's state, the exercise year and the SICOM setting. It also computes an expense edit
' mask. InitializeCombo later copies the rows of one container that match the current state into a
' combo box. The query helpers read movement, commitment and CST data through the ODBC databases
' held in globals.
Imports VBLibrary.VB6Methods
Imports SULibrary.clsContainer

Partial Public Class clsDoctoLiquidacao

#Region "Atributos Privados"
    ''' <summary>
    ''' Operation choices; every row has a blank UF, so all states see them, and the stored value is
    ''' zero-based.
    ''' </summary>
    Private glfOperacoes As New SULibrary.clsContainer
    ''' <summary>
    ''' Document-type choices, with an extra TipoValidoNFSe flag per row; shared with callers
    ''' through the TiposDocumento property.
    ''' </summary>
    Private glfTiposDocumento As New SULibrary.clsContainer
    ''' <summary>
    ''' Invoice series choices, all tagged PR, so InitializeCombo shows them only when the
    ''' municipality's state is PR.
    ''' </summary>
    Private glfSeriesNF As New SULibrary.clsContainer
    ''' <summary>
    ''' Object choices, also tagged PR only, with stored values 27 to 30.
    ''' </summary>
    Private glfObjetos As New SULibrary.clsContainer
    ''' <summary>
    ''' Set only through SetTipoLiquidacao; the setters below fill the other key fields in the same
    ''' way.
    ''' </summary>
    Private glfTipoDoctoLiquidacao As GARMETIX.Financeira.Dominio.TipoLiquidacaoEnum
    Private glfUnidadeGestora As String = ""
    Private glfEmpenho As String = ""
    Private glfAnoEmissao As Short
    Private glfnrSubempenho As Short
    Private glfNumeroDocumento As String = ""
    Private glfNumeroSerieNotaFiscal As Short
    Private glfSequencia As Integer
    Private glfTipoDocumento As Short
    ''' <summary>
    ''' Stays Nothing when the parameterless constructor is used.
    ''' </summary>
    Private glfFormulario As frmDocumentoLiquidacao = Nothing
    Private glfArquivoSelecionado As String = ""

#End Region

#Region "Construtores"
    Public Sub New()
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Keeps the form reference, then runs the same initialization as the parameterless
    ''' constructor.
    ''' </summary>
    Public Sub New(ByVal parFormulario As frmDocumentoLiquidacao)
        glfFormulario = parFormulario
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Runs once per instance from either constructor, so the lists reflect the global state, year
    ''' and SICOM setting at construction time; changing those globals later does not rebuild the
    ''' containers.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        Call subCarregaContainerOperacoes()
        Call subCarregaContainerTiposDocumento()
        Call subCarregaContainerSeriesNF()
        Call subCarregaContainerObjetos()

        ' Runs after the containers are loaded; the mask depends only on the state and exercise
        ' globals, not on the lists.
        SubIniciliazaMascaraDespesa()
    End Sub

#End Region

#Region "Metodos Publicos de Propriedades"
    '--------------------------------------------------------------------------------------------------------------------
    Public WriteOnly Property SetTipoLiquidacao As GARMETIX.Financeira.Dominio.TipoLiquidacaoEnum
        Set(value As GARMETIX.Financeira.Dominio.TipoLiquidacaoEnum)
            glfTipoDoctoLiquidacao = value
        End Set
    End Property

    '--------------------------------------------------------------------------------------------------------------------
    Public WriteOnly Property UnidadeGestora As String
        Set(value As String)
            glfUnidadeGestora = value
        End Set
    End Property

    '--------------------------------------------------------------------------------------------------------------------
    Public WriteOnly Property Empenho As String
        Set(value As String)
            glfEmpenho = value
        End Set
    End Property

    '--------------------------------------------------------------------------------------------------------------------
    Public WriteOnly Property AnoEmissao As Short
        Set(value As Short)
            glfAnoEmissao = value
        End Set
    End Property

    '--------------------------------------------------------------------------------------------------------------------
    Public WriteOnly Property nrSubempenho As Short
        Set(value As Short)
            glfnrSubempenho = value
        End Set
    End Property

    '--------------------------------------------------------------------------------------------------------------------
    Public WriteOnly Property NumeroDocumento As String
        Set(value As String)
            glfNumeroDocumento = value
        End Set
    End Property

    '--------------------------------------------------------------------------------------------------------------------
    Public WriteOnly Property NumeroSerieNotaFiscal As Short
        Set(value As Short)
            glfNumeroSerieNotaFiscal = value
        End Set
    End Property

    '--------------------------------------------------------------------------------------------------------------------
    Public WriteOnly Property Sequencia As Integer
        Set(value As Integer)
            glfSequencia = value
        End Set
    End Property

    '--------------------------------------------------------------------------------------------------------------------
    Public WriteOnly Property TipoDocumento As Short
        Set(value As Short)
            glfTipoDocumento = value
        End Set
    End Property

    '---------------------------------CED-11686-19--------------------------------------------------------------------------
    Public Property NotaFiscalServico As GARMETIX.Financeira.REINF.Aplicacao.NotaFiscalServicoViewModel

    '--------------------------------------------------------------------------------------------------------------------
    Public Property MascaraDespesa() As String

    '--------------------------------------------------------------------------------------------------------------------
    Public Property NivelRetorno() As Object

    '--------------------------------------------------------------------------------------------------------------------
    Public ReadOnly Property TiposDocumento() As SULibrary.clsContainer
        Get
            ' Returns the field itself, so a caller that moves its cursor or edits rows changes
            ' the same container InitializeCombo reads.
            Return glfTiposDocumento
        End Get
    End Property
#End Region

#Region "Metodos Privados"
    ''' <summary>
    ''' Adds three fields, then the options Orçamentário (0) and Restos a Pagar (1) in every case.
    ''' </summary>
    Private Sub subCarregaContainerOperacoes()
        glfOperacoes.AddField("UF", SULibrary.enuContainerDataType.ctString)
        glfOperacoes.AddField("Item", SULibrary.enuContainerDataType.ctString)
        glfOperacoes.AddField("Valor", SULibrary.enuContainerDataType.ctInteger)

        Call subAddInContainer(glfOperacoes, "", "1 - Orçamentário", 0)
        Call subAddInContainer(glfOperacoes, "", "2 - Restos a Pagar", 1)
        ' The third option (value 2) is added only outside PR and only when SICOM is SIM. For
        ' example, SC with SIM gets three options, while PR gets two whatever the SICOM setting.
        If glbUFPrefeitura <> "PR" AndAlso glbUsaSICOM = GARMETIX.Financeira.Dominio.enuSICOM.SIM Then
            Call subAddInContainer(glfOperacoes, "", "3 - Extraorçamentário", 2)
        End If
    End Sub

    ''' <summary>
    ''' Builds the document types for exactly one branch, chosen by the first state test that
    ''' matches. The fourth argument to subAddInContainer marks the types flagged in TipoValidoNFSe;
    ''' the rest default to False.
    ''' </summary>
    Private Sub subCarregaContainerTiposDocumento()
        glfTiposDocumento.AddField("UF", SULibrary.enuContainerDataType.ctString)
        glfTiposDocumento.AddField("Item", SULibrary.enuContainerDataType.ctString)
        glfTiposDocumento.AddField("Valor", SULibrary.enuContainerDataType.ctInteger)
        glfTiposDocumento.AddField("TipoValidoNFSe", SULibrary.enuContainerDataType.ctBoolean)

        ' The PR list uses two-digit labels whose stored value equals the label number, 1 to 43.
        ' Entries 1, 2, 42 and 43 carry the flag.
        If glbUFPrefeitura = "PR" Then
            Call subAddInContainer(glfTiposDocumento, "PR", "01 - Nota Fiscal", 1, True)
            Call subAddInContainer(glfTiposDocumento, "PR", "02 - Nota Fiscal - Produtor Rural", 2, True)
            Call subAddInContainer(glfTiposDocumento, "PR", "03 - RPA - Serviços", 3)
            Call subAddInContainer(glfTiposDocumento, "PR", "04 - Recibos Aluguéis", 4)
            Call subAddInContainer(glfTiposDocumento, "PR", "05 - Guias de Recolhimento - União", 5)
            Call subAddInContainer(glfTiposDocumento, "PR", "06 - Guias de Recolhimento - Estado", 6)
            Call subAddInContainer(glfTiposDocumento, "PR", "07 - Guias de Recolhimento - Entidade de Classe (Ex.Art)", 7)
            Call subAddInContainer(glfTiposDocumento, "PR", "08 - Bilhetes de Passagem", 8)
            Call subAddInContainer(glfTiposDocumento, "PR", "09 - Folha de Pagamento", 9)
            Call subAddInContainer(glfTiposDocumento, "PR", "10 - Folha de Pagamento - Abono Fundef", 10)
            Call subAddInContainer(glfTiposDocumento, "PR", "11 - Sentença Judicial", 11)
            Call subAddInContainer(glfTiposDocumento, "PR", "12 - Avisos de Débitos", 12)
            Call subAddInContainer(glfTiposDocumento, "PR", "13 - Repasse a Pessoas - Programas Federais", 13)
            Call subAddInContainer(glfTiposDocumento, "PR", "14 - Número do Contrato - Operação de Crédito", 14)
            Call subAddInContainer(glfTiposDocumento, "PR", "15 - Termo de Confissão de Dívida", 15)
            Call subAddInContainer(glfTiposDocumento, "PR", "16 - Processo de Adiantamento", 16)
            Call subAddInContainer(glfTiposDocumento, "PR", "17 - Devolução de Saldo de Convênio", 17)
            Call subAddInContainer(glfTiposDocumento, "PR", "18 - Guia de Retenções", 18)
            Call subAddInContainer(glfTiposDocumento, "PR", "19 - Fatura Telefônica", 19)
            Call subAddInContainer(glfTiposDocumento, "PR", "20 - Fatura de Energia Elétrica", 20)
            Call subAddInContainer(glfTiposDocumento, "PR", "21 - Fatura de Água", 21)
            Call subAddInContainer(glfTiposDocumento, "PR", "22 - Termo de Convênio", 22)
            Call subAddInContainer(glfTiposDocumento, "PR", "23 - Diárias", 23)
            Call subAddInContainer(glfTiposDocumento, "PR", "24 - DAM - Documento de Arrecadação Municipal", 24)
            Call subAddInContainer(glfTiposDocumento, "PR", "25 - Recibos de Entidades", 25)
            Call subAddInContainer(glfTiposDocumento, "PR", "26 - Auxílio Concedido", 26)
            Call subAddInContainer(glfTiposDocumento, "PR", "27 - Subvenção Concedida", 27)
            Call subAddInContainer(glfTiposDocumento, "PR", "28 - Contribuição", 28)
            Call subAddInContainer(glfTiposDocumento, "PR", "29 - Recibos Cartórios", 29)
            Call subAddInContainer(glfTiposDocumento, "PR", "30 - Fatura Correio", 30)
            Call subAddInContainer(glfTiposDocumento, "PR", "31 - Indenizações", 31)
            Call subAddInContainer(glfTiposDocumento, "PR", "32 - Restituições", 32)
            Call subAddInContainer(glfTiposDocumento, "PR", "33 - Cupom Fiscal", 33)
            Call subAddInContainer(glfTiposDocumento, "PR", "34 - Apólice de Seguro", 34)
            Call subAddInContainer(glfTiposDocumento, "PR", "35 - Devolução de Tributos Municipais (Processo)", 35)
            Call subAddInContainer(glfTiposDocumento, "PR", "36 - Gratificações", 36)
            Call subAddInContainer(glfTiposDocumento, "PR", "37 - Contribuições Associativas", 37)
            Call subAddInContainer(glfTiposDocumento, "PR", "38 - Rescisão Contrato de Trabalho", 38)
            Call subAddInContainer(glfTiposDocumento, "PR", "39 - Cancelamento de RAP", 39)
            Call subAddInContainer(glfTiposDocumento, "PR", "40 - Ajuda de Custo", 40)
            Call subAddInContainer(glfTiposDocumento, "PR", "41 - Escritura Pública", 41)
            Call subAddInContainer(glfTiposDocumento, "PR", "42 - Nota Fiscal Eletrônica", 42, True)
            Call subAddInContainer(glfTiposDocumento, "PR", "43 - RPS", 43, True)
        ElseIf glbUFPrefeitura = "SC" AndAlso glbExercicio >= 2016 Then
            Call subAddInContainer(glfTiposDocumento, "SC", "1 - Nota Fiscal Avulsa Eletrônica - Estadual (NFA-e)", 1, True)
            Call subAddInContainer(glfTiposDocumento, "SC", "2 - Nota Fiscal - Eletrônica - Estadual (NF-e)", 2, True)
            Call subAddInContainer(glfTiposDocumento, "SC", "3 - Nota Fiscal de Prestação de Serviços - Eletrônica", 3, True)
            Call subAddInContainer(glfTiposDocumento, "SC", "4 - Nota Fiscal de Venda a Consumidor", 4)
            Call subAddInContainer(glfTiposDocumento, "SC", "5 - Nota Fiscal Modelo 1 e 1-A", 5)
            Call subAddInContainer(glfTiposDocumento, "SC", "6 - Nota Fiscal de Prestação de Serviços - Papel", 6, True)
            Call subAddInContainer(glfTiposDocumento, "SC", "7 - Nota Fiscal Avulsa de Prestação de Serviços - Papel", 7, True)
            Call subAddInContainer(glfTiposDocumento, "SC", "8 - Nota Fiscal Avulsa de Prestação de Serviços - Eletrônica", 8, True)
            Call subAddInContainer(glfTiposDocumento, "SC", "9 - Nota Fiscal de Produtor", 9, True)
            Call subAddInContainer(glfTiposDocumento, "SC", "10 - Cupom Fiscal", 10)
            Call subAddInContainer(glfTiposDocumento, "SC", "11 - Conhecimento de Transporte de Cargas (Rodoviário, Ferroviário, Aquaviário ou Aéreo)", 11)
            Call subAddInContainer(glfTiposDocumento, "SC", "12 - Nota Fiscal de Serviço de Transporte (Rodoviário, Ferroviário, Aquaviário ou Aéreo)", 12, True)
            Call subAddInContainer(glfTiposDocumento, "SC", "13 - Bilhete de Passagem", 13)
            Call subAddInContainer(glfTiposDocumento, "SC", "14 - Recibo", 14)
            Call subAddInContainer(glfTiposDocumento, "SC", "15 - Guia de Recolhimento", 15)
            Call subAddInContainer(glfTiposDocumento, "SC", "16 - Folha de Pagamento", 16)
            Call subAddInContainer(glfTiposDocumento, "SC", "17 - Extrato Bancário (Para Tarifas Bancárias)", 17)
            Call subAddInContainer(glfTiposDocumento, "SC", "18 - Fatura (para serviços de telefonia, energia, água, correios e locação)", 18)
            Call subAddInContainer(glfTiposDocumento, "SC", "19 - Apólice", 19)
            Call subAddInContainer(glfTiposDocumento, "SC", "20 - RPS", 20, True)

        ElseIf glbUFPrefeitura = "PE" AndAlso glbExercicio >= 2017 Then
            Call subAddInContainer(glfTiposDocumento, "", "1 - Nota Fiscal Eletrônica (ICMS)", 1)
            Call subAddInContainer(glfTiposDocumento, "", "2 - Nota Fiscal Eletrônica de Serviços (ISS)", 2, True)
            Call subAddInContainer(glfTiposDocumento, "", "4 - RPS", 4, True)
            Call subAddInContainer(glfTiposDocumento, "", "9 - Outros", 3)

        ElseIf glbUFPrefeitura = "PA" Then
            Call subAddInContainer(glfTiposDocumento, "PA", "1 - Nota Fiscal série 1 e 1A", 1, True)
            Call subAddInContainer(glfTiposDocumento, "PA", "2 - Nota Fiscal série D", 2, True)
            Call subAddInContainer(glfTiposDocumento, "PA", "3 - Nota Fiscal Avulsa", 3, True)
            Call subAddInContainer(glfTiposDocumento, "PA", "4 - Cupom Fiscal", 4)
            Call subAddInContainer(glfTiposDocumento, "PA", "5 - Conhecimento de Transporte", 5)
            Call subAddInContainer(glfTiposDocumento, "PA", "6 - Recibo", 6)
            Call subAddInContainer(glfTiposDocumento, "PA", "7 - Nota Fiscal Eletrônica", 7, True)
            Call subAddInContainer(glfTiposDocumento, "PA", "8 - Nota Fiscal de Prestação de Serviços", 8, True)
            Call subAddInContainer(glfTiposDocumento, "PA", "9 - GRPS/INSS", 9)
            Call subAddInContainer(glfTiposDocumento, "PA", "10- GPRS/IPM", 10)
            Call subAddInContainer(glfTiposDocumento, "PA", "11- DARF", 11)
            Call subAddInContainer(glfTiposDocumento, "PA", "12- Docto de Arrecadação Municipal - DAM", 12)
            Call subAddInContainer(glfTiposDocumento, "PA", "13- Bilhete de Passagem", 13)
            Call subAddInContainer(glfTiposDocumento, "PA", "14- Guia Recolh. Contr. Saúde/Assist. Servidor", 14)
            Call subAddInContainer(glfTiposDocumento, "PA", "15- RPS", 15, True)
        ElseIf glbUFPrefeitura = "MS" Then
            Call subAddInContainer(glfTiposDocumento, "MS", "1 - Nota Fiscal", 1, True)
            Call subAddInContainer(glfTiposDocumento, "MS", "2 - Cupom Fiscal", 2)
            Call subAddInContainer(glfTiposDocumento, "MS", "3 - Nota Fiscal Eletrônica Estadual", 3, True)
            Call subAddInContainer(glfTiposDocumento, "MS", "4 - Recibo", 4)
            Call subAddInContainer(glfTiposDocumento, "MS", "5 - Folha de Pagamento", 5)
            Call subAddInContainer(glfTiposDocumento, "MS", "6 - Despesas Bancárias", 6)
            Call subAddInContainer(glfTiposDocumento, "MS", "7 - Nota Fiscal Eletrônica Municipal", 7, True)
            Call subAddInContainer(glfTiposDocumento, "MS", "8 - RPS", 8, True)
        ElseIf glbUFPrefeitura = "RO" Then
            ' In the RO list, "07 - RPS" stores 7 and "99 - Outros" stores 6, so the value saved
            ' is not the printed code.
            Call subAddInContainer(glfTiposDocumento, "RO", "01 - Nota Fiscal", 1, True)
            Call subAddInContainer(glfTiposDocumento, "RO", "02 - Recibo", 2)
            Call subAddInContainer(glfTiposDocumento, "RO", "03 - Diária", 3)
            Call subAddInContainer(glfTiposDocumento, "RO", "04 - Folha de Pagamento", 4)
            Call subAddInContainer(glfTiposDocumento, "RO", "05 - Bilhete de Passagem", 5)
            Call subAddInContainer(glfTiposDocumento, "RO", "07 - RPS", 7, True)
            Call subAddInContainer(glfTiposDocumento, "RO", "99 - Outros", 6)
        Else
            ' Fallback for every other state, and for SC or PE before their cutoff years. These
            ' rows have a blank UF, so InitializeCombo shows them for any state.
            Call subAddInContainer(glfTiposDocumento, "", "1 - Nota Fiscal", 1, True)
            Call subAddInContainer(glfTiposDocumento, "", "2 - Fatura", 2)
            Call subAddInContainer(glfTiposDocumento, "", "3 - Outros", 3)
            Call subAddInContainer(glfTiposDocumento, "", "4 - RPS", 4, True)
        End If
    End Sub

    ''' <summary>
    ''' The series list is the same for every state, but the PR tag hides it elsewhere. "Outras
    ''' Séries" stores 99, not 12.
    ''' </summary>
    Private Sub subCarregaContainerSeriesNF()
        glfSeriesNF.AddField("UF", SULibrary.enuContainerDataType.ctString)
        glfSeriesNF.AddField("Item", SULibrary.enuContainerDataType.ctString)
        glfSeriesNF.AddField("Valor", SULibrary.enuContainerDataType.ctInteger)

        Call subAddInContainer(glfSeriesNF, "PR", "1 - D-1", 1)
        Call subAddInContainer(glfSeriesNF, "PR", "2 - M-1", 2)
        Call subAddInContainer(glfSeriesNF, "PR", "3 - A", 3)
        Call subAddInContainer(glfSeriesNF, "PR", "4 - A-1", 4)
        Call subAddInContainer(glfSeriesNF, "PR", "5 - A-2", 5)
        Call subAddInContainer(glfSeriesNF, "PR", "6 - B", 6)
        Call subAddInContainer(glfSeriesNF, "PR", "7 - B-1", 7)
        Call subAddInContainer(glfSeriesNF, "PR", "8 - B-2", 8)
        Call subAddInContainer(glfSeriesNF, "PR", "9 - M-7", 9)
        Call subAddInContainer(glfSeriesNF, "PR", "10 - M-8", 10)
        Call subAddInContainer(glfSeriesNF, "PR", "11 - 1", 11)
        Call subAddInContainer(glfSeriesNF, "PR", "99 - Outras Séries", 99)
    End Sub

    ''' <summary>
    ''' The object rows start at value 27 rather than 1; the stored numbers are kept exactly as
    ''' written.
    ''' </summary>
    Private Sub subCarregaContainerObjetos()
        glfObjetos.AddField("UF", SULibrary.enuContainerDataType.ctString)
        glfObjetos.AddField("Item", SULibrary.enuContainerDataType.ctString)
        glfObjetos.AddField("Valor", SULibrary.enuContainerDataType.ctInteger)

        Call subAddInContainer(glfObjetos, "PR", "Pneus para Caminhões", 27)
        Call subAddInContainer(glfObjetos, "PR", "Pneus para Tratores", 28)
        Call subAddInContainer(glfObjetos, "PR", "Pneus para Veículos e Utilitários", 29)
        Call subAddInContainer(glfObjetos, "PR", "Pneus para Outros Veículos e Equipamentos", 30)
    End Sub

    ''' <summary>
    ''' Appends one row and fills its three common fields. The Short value is stored through
    ''' AsInteger. The flag is written only when the container has a TipoValidoNFSe field, so the
    ''' same helper serves both the three-field and the four-field containers.
    ''' </summary>
    Private Sub subAddInContainer(ByVal parContainer As SULibrary.clsContainer, ByVal parUF As String, ByVal parItem As String, ByVal parValor As Short, Optional ByVal ParTipoValidoReinf As Boolean = False)
        ' Insert makes a new current row, and the FieldByName assignments that follow write into
        ' that row.
        parContainer.Insert()
        parContainer.FieldByName("UF").AsString = parUF
        parContainer.FieldByName("Item").AsString = parItem
        parContainer.FieldByName("Valor").AsInteger = parValor
        If parContainer.FieldExists("TipoValidoNFSe") Then
            parContainer.FieldByName("TipoValidoNFSe").AsBoolean = ParTipoValidoReinf
        End If
    End Sub

    ''' <summary>
    ''' Fills a combo box from the container selected by parComboType. The loop keeps rows whose UF
    ''' is blank or equals glbUFPrefeitura. For example, with state PR the objects container adds
    ''' four entries; with SC it adds none.
    ''' </summary>
    Public Sub InitializeCombo(parCombobox As VBLibrary.VB6ComboBox, parComboType As enumComboDoctoLiquidacao)
        Dim wvlContainer As SULibrary.clsContainer

        wvlContainer = funGetContainerComboBox(parComboType)
        ' Rewinds first because loading or an earlier fill leaves the cursor at the last row or
        ' past the end. Without this, a second fill from the same container would add nothing.
        wvlContainer.MoveFirst()
        Do While Not wvlContainer.EOF
            If wvlContainer.FieldByName("UF").AsString = "" OrElse wvlContainer.FieldByName("UF").AsString = glbUFPrefeitura Then
                ' The stored value goes to the combo as a string, next to the display text.
                Call sugInsereRegistroCombo(parCombobox, wvlContainer.FieldByName("Item").AsString, wvlContainer.FieldByName("Valor").AsString)
            End If
            wvlContainer.MoveNext()
        Loop
    End Sub

    ''' <summary>
    ''' Looks up the given management unit through UnidadeGestoraServico against the movement
    ''' database. If the unit's accounting form is FINANCEIRA, it returns glbCdUgCriacao instead of
    ''' the code passed in; otherwise it returns that code unchanged.
    ''' </summary>
    Private Function funTrataUnidadeGestora(ByVal parCodigoUnidadeGestora As Short) As Short
        Dim wvlUnidadeGestoraServico =
            New GARMETIX.Financeira.Aplicacao.UnidadeGestoraServico(False).Obter(
            parCodigoUnidadeGestora,
            glbDatabaseMvtoODBC, False, False)

        ' For example, a unit code 5 whose IdFormaContabilizacao is FINANCEIRA yields
        ' glbCdUgCriacao; any other form yields 5.
        If wvlUnidadeGestoraServico.IdFormaContabilizacao =
            GARMETIX.Financeira.Dominio.enuTipoBaseDados.FINANCEIRA Then
            funTrataUnidadeGestora = glbCdUgCriacao
        Else
            funTrataUnidadeGestora = parCodigoUnidadeGestora
        End If
    End Function

    ''' <summary>
    ''' Sets MascaraDespesa only when EhUf_PA_RO returns True; every other case gets an empty mask.
    ''' </summary>
    Private Sub SubIniciliazaMascaraDespesa()
        If EhUf_PA_RO() Then
            Dim wvlNaturezaDespesa As New clsNaturezaDespesa
            ' Binds the expense-nature object to the movement database before its validity data
            ' can be loaded.
            Call New clsObjBancoDados().Inicializar(wvlNaturezaDespesa, GARMETIX.Financeira.Dominio.enuBancoFinanceira.Movimento)
            ' Loads the validity in force on the first day of the exercise, built as the text
            ' "01/01/" followed by glbExercicio.
            wvlNaturezaDespesa.VigenciaNaturezaDespesa.CarregaVigenciaData("01/01/" & glbExercicio)
            MascaraDespesa = wvlNaturezaDespesa.VigenciaNaturezaDespesa.funRetornaMascaraEdicao()
        Else
            MascaraDespesa = ""
        End If
    End Sub

    ''' <summary>
    ''' Maps a movement sequence to its system sequence. It returns 0 when the query fails or finds
    ''' no row, -1 when the movement is flagged inMovimentoRestos, and nrSequenciaSistema otherwise.
    ''' Callers must treat 0 and -1 as markers, not as sequences.
    ''' </summary>
    Public Function funSequenciaMovto(ByVal parNrSeq As Double) As Double
        Dim wvlRecordset As VBLibrary.DAORecordset

        ' The Double parameter is concatenated into the WHERE clause as text.
        If Not SULibrary.modSUSQL.supConsultaSQL("SELECT nrSequenciaSistema
                    , inMovimentoRestos FROM Movimento
                     WHERE nrSequencia = " & parNrSeq, 0, glbDatabaseMvtoODBC, wvlRecordset) Then
            funSequenciaMovto = 0
        Else
            If Not wvlRecordset.EOF Then
                ' The field value is used directly as the condition; a true value wins over
                ' nrSequenciaSistema.
                If wvlRecordset.Fields("inMovimentoRestos").Value Then
                    funSequenciaMovto = -1
                Else
                    funSequenciaMovto = wvlRecordset.Fields("nrSequenciaSistema").Value
                End If
            Else
                funSequenciaMovto = "0"
            End If
        End If
    End Function

    'CED-5711-MVS-10
    Public Function funObterDadosEmpenho(ByVal parCdUg As Integer, ByVal parDtAnoEmissao As Integer, ByVal parNrEmpenho As String, ByVal parTipoLiquidacao As Integer) As SULibrary.clsContainer

        ' Returns the commitment rows for one unit, year and number. It returns Nothing if
        ' LoadFromSQL fails; otherwise it returns the container, which may hold no rows.
        Dim dsEmpenho As New SULibrary.clsContainer
        ' A type of 2 reads EmpenhoExtra, matching the stored value of the Extraorçamentário
        ' operation; any other type reads Empenho. The number is trimmed and left-padded with
        ' zeros to six characters, so "123" becomes "000123", and single quotes are doubled.
        Dim sql As VBLibrary.AutoStringBuilder =
        "SELECT * FROM " & If(parTipoLiquidacao = 2, "EmpenhoExtra", "Empenho") & "
                        WHERE cdUnidadeGestora = " & parCdUg & "
                        AND dtAnoEmissao = " & parDtAnoEmissao & "
                        AND nrEmpenho = '" & String6(6 - Len6(Trim(parNrEmpenho)), "0") & Replace(Trim(parNrEmpenho), "'", "''") & "'"

        If Not dsEmpenho.LoadFromSQL(sql, glbDatabaseMvtoODBC, 0, False) Then
            Return Nothing
        Else
            Return dsEmpenho
        End If

    End Function

    'CED-4675-8
    Public Sub subExecutaConsultaCdCST()

        ' Configures the shared SULibrary lookup screen through module-level globals, then opens
        ' it. Every global is set before sugConsultaTabela runs, because values left over from an
        ' earlier lookup would otherwise be reused.
        SULibrary.modSUSQL.glbConnect = glbDataBaseTCODBC.Connect

        ' Cleared so the lookup uses the connection string set above rather than a database name
        ' kept from another lookup.
        SULibrary.modSULIB.glbNomeDatabase = ""
        SULibrary.modSULIB.glbTituloConsulta = "Mercadoria - CST"
        SULibrary.modSULIB.glbNomeTabela = "PA_CSTMercadoria"
        SULibrary.modSULIB.glbCampo = "@cdcst dsCST"
        ' Column names and widths are paired by position: Código takes 10 and Descrição takes 40.
        SULibrary.modSULIB.glbNomeColunas = "[Código] [Descrição]"
        SULibrary.modSULIB.glbTamanhoColunas = "10 40"
        ' Names the column the lookup hands back when a row is picked.
        SULibrary.modSULIB.glbRetorno = "cdCST"


        SULibrary.modSULIB.glbSQL = "SELECT cdCST, dsCST FROM PA_CSTMercadoria ORDER BY cdCST"

        Call sugConsultaTabela(SULibrary.modSULIB.glbSQL)
    End Sub

    'CED-4675-8
    Public Function funObterDescricaoCdCST(ByVal parCdCST As Integer) As String
        ' Reads one CST description from the TC database. It returns Nothing after reporting
        ' through funRecordsetErro if the query fails, and an empty string if no row matches. An =
        ' comparison with "" treats both results alike, so only IsNothing separates them.
        Dim wvlSQL As New VBLibrary.AutoStringBuilder
        Dim wvlRecordset As VBLibrary.DAORecordset

        wvlSQL = "SELECT dsCST FROM PA_CSTMercadoria WHERE cdCST = " & parCdCST

        ' The integer code is concatenated into the query, so only a numeric value reaches the
        ' WHERE clause.
        If Not SULibrary.modSUSQL.supConsultaSQL(wvlSQL, 0, glbDataBaseTCODBC, wvlRecordset) Then
            Call funRecordsetErro(Nothing)
            funObterDescricaoCdCST = Nothing
            Exit Function
        Else
            If Not wvlRecordset.EOF Then
                funObterDescricaoCdCST = wvlRecordset.Fields("dsCST").Value
            Else
                funObterDescricaoCdCST = ""
            End If
        End If
    End Function
#End Region

End Class

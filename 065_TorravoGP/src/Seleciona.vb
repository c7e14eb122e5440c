' Keeps a set of record selection options (filters, grouping breaks, ordering, display flags and
' lists of chosen items) as public properties that callers read and set. The parameterless
' constructor fills the defaults through Inicializar, which also reads the company database
' through funCreateRecordsetEx and the shared glbSnapShot recordset. The copying constructor
' instead copies another instance property by property through reflection and runs no queries.
' inOpcaoFiltragemExtenso builds a readable label from the filter code and from which selection
' arrays have grown.
Imports VBLibrary
Imports SULibrary

Public Class Seleciona
    ''' <summary>
    ''' Inicializar sizes this to indexes 0 to 4 and sets only 1 to 4, so index 0 stays 0.
    ''' </summary>
    Public Property inSituacaoFuncional() As Short()
    Public Property inTipoSelecao() As VB6FixedString
    Public Property cdFilial() As Short
    Public Property cdOrganograma() As Short
    Public Property inopcaoQuebra() As Short
    Public Property inOpcaoQuebraLotacao() As Short
    Public Property inOpcaoQuebraCargo() As Short
    Public Property inOpcaoQuebraVinculo() As Short
    Public Property inOpcaoQuebraLotacaoEnabled() As Short
    Public Property inOpcaoQuebraCargoEnabled() As Short
    Public Property inOpcaoQuebraVinculoEnabled() As Short
    Public Property inSeqLotacaoCargo() As Short
    Public Property inSeqCargoLotacao() As Short
    Public Property inSeqLotacaoVinculo() As Short
    Public Property inSeqVinculoLotacao() As Short
    Public Property nrNivelOrganograma() As Short
    Public Property nrNivelTotalizacao() As Short
    Public Property nrNivelSaltoPagina() As Short
    Public Property inCargoSaltaPagina() As Short
    Public Property inVinculoSaltaPagina() As Short
    Public Property inOpcaoFiltragem() As VB6FixedString
    Public Property inAnalitico() As Short
    Public Property inOrdemClass() As VB6FixedString
    Public Property inIncluiDemitidos() As VB6FixedString
    Public Property inFuncao() As Short
    Public Property inMostraSelecaoDemitidos() As VB6FixedString
    Public Property inMostraCedencia() As VB6FixedString
    Public Property inCedencia() As Short
    Public Property inMostraFuncao() As VB6FixedString
    Public Property dtDe() As String
    Public Property dtAte() As String
    Public Property inMostraDataDeAte() As VB6FixedString
    Public Property inMostraAsOutrasTelas() As VB6FixedString
    Public Property inMostraSituacaoFuncional() As VB6FixedString
    Public Property inTipoMovimentacao() As Short
    Public Property inPagtoEmpresa() As Short
    Public Property inPagtoEntidade() As Short
    Public Property inMostraOpcaoNovaPagina() As Short
    Public Property inOpcaoNovaPagina() As Short
    Public Property cdFiltro() As Short
    Public Property cdFiltroAplicado() As Short
    Public Property AtualizaFiltro() As Short
    Public Property inMostraOpcaoLocalCCheque() As VB6FixedString
    Public Property inConsideraLocalCCheque() As Short
    Public Property dsLiquido() As String
    Public Property inOrganogramaQuebra() As Short
    Public Property inDemitidosMes() As Short
    Public Property inSelecionaExceto() As Short
    Public Property inReintegrados() As Boolean
    Public Property inDesconsideraHistoricoBancario() As Boolean
    Public Property inMostraOrganogramaContabil() As Short
    Public Property tpCalculo() As Short
    Public Property SqCalculo() As Short
    Public Property inConsideraRetificacao() As Boolean
    Public Property inBloqueiaOrganogramaQuebra() As Boolean
    Public Property inConsideraDadosAlterados() As Boolean
    Public Property inHabilitaDadosAlterados() As Boolean
    Public Property inSalvouFormulario() As Boolean
    Public Property inConsideraLotacaoTodoPeriodo() As Boolean
    Public Property inSemOpcaoAnaliticoSintetico() As Boolean
    Public Property inEscondeGuiaSelecao() As Boolean
    Public Property inEscondeGuiaClassificacao() As Boolean
    Public Property inEscondeGuiaQuebra() As Boolean
    Public Property inEscondeGuiaFiltro() As Boolean
    ''' <summary>
    ''' Each selection array starts as a single element at index 0, and inOpcaoFiltragemExtenso
    ''' treats an upper bound above 0 as a list that holds selections.
    ''' </summary>
    Public Property SelecaoLotacao() As String()
    Public Property SelecaoMatricula() As typMatricula()
    Public Property SelecaoVinculo() As String()
    Public Property SelecaoCargo() As String()
    Public Property SelecaoCargoGrupo() As String()
    Public Property SelecaoEntidade() As String()

    ''' <summary>
    ''' Needs glbDtRef and the glbDataBaseEmpresa connection globals to be ready, because
    ''' Inicializar queries three tables.
    ''' </summary>
    Public Sub New()
        Inicializar()
    End Sub

    ''' <summary>
    ''' Skips Inicializar completely, so every value comes from clonarDe.
    ''' </summary>
    Public Sub New(clonarDe As Seleciona)
        Clonar(clonarDe)
    End Sub

    ''' <summary>
    ''' If the code matches no Case, the result is still Nothing, and concatenation then yields only
    ''' the suffixes. Example: "O" with SelecaoCargo grown to upper bound 2 gives "Lotação + Cargo".
    ''' SelecaoLotacao, SelecaoMatricula and SelecaoEntidade never change the label.
    ''' </summary>
    Public Function inOpcaoFiltragemExtenso() As String
        Select Case inOpcaoFiltragem.Value
            Case "T"
                inOpcaoFiltragemExtenso = "Todos"
            Case "O"
                inOpcaoFiltragemExtenso = "Lotação"
            Case "I"
                inOpcaoFiltragemExtenso = "Indicador Funcional"
            Case "M"
                inOpcaoFiltragemExtenso = "Matrícula"
            Case "E"
                inOpcaoFiltragemExtenso = "Entidade Externa"
        End Select
        ' The arrays begin with upper bound 0, so only a grown array adds its suffix.
        If VB6ArrayMethods.UBound6(SelecaoVinculo, 1) > 0 Then
            inOpcaoFiltragemExtenso = inOpcaoFiltragemExtenso & " + Vínculo"
        End If
        If VB6ArrayMethods.UBound6(SelecaoCargo, 1) > 0 Then
            inOpcaoFiltragemExtenso = inOpcaoFiltragemExtenso & " + Cargo"
        End If
        If VB6ArrayMethods.UBound6(SelecaoCargoGrupo, 1) > 0 Then
            inOpcaoFiltragemExtenso = inOpcaoFiltragemExtenso & " + Grupo Cargo"
        End If
    End Function

    Private Sub Inicializar()
        ReDim inSituacaoFuncional(4)
        ' Each flag holds one character, such as "S", "N", "T" or "A", which is set below through
        ' Value.
        inTipoSelecao = New VB6FixedString(1)
        inOpcaoFiltragem = New VB6FixedString(1)
        inOrdemClass = New VB6FixedString(1)
        inIncluiDemitidos = New VB6FixedString(1)
        inMostraSelecaoDemitidos = New VB6FixedString(1)
        inMostraCedencia = New VB6FixedString(1)
        inMostraFuncao = New VB6FixedString(1)
        inMostraDataDeAte = New VB6FixedString(1)
        inMostraAsOutrasTelas = New VB6FixedString(1)
        inMostraSituacaoFuncional = New VB6FixedString(1)
        inMostraOpcaoLocalCCheque = New VB6FixedString(1)
        ReDim SelecaoLotacao(0)
        ReDim SelecaoMatricula(0)
        ReDim SelecaoVinculo(0)
        ReDim SelecaoCargo(0)
        ReDim SelecaoCargoGrupo(0)
        ReDim SelecaoEntidade(0)

        If VB6Methods.IsDate6(glbDtRef) Then
            dtDe = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
            dtAte = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
        End If

        cdOrganograma = BuscaOrganogramaPrincipal()
        ' Short flags here follow the VB convention where -1 means True and 0 means False, the
        ' same values that Not EOF produces further down.
        inSeqLotacaoCargo = -1
        inopcaoQuebra = 0
        inSeqLotacaoVinculo = -1
        inOpcaoQuebraLotacao = -1
        inOpcaoQuebraCargo = 0
        inOpcaoQuebraVinculo = 0
        inOpcaoQuebraLotacaoEnabled = -1
        inOpcaoQuebraCargoEnabled = -1
        inOpcaoQuebraVinculoEnabled = -1
        nrNivelOrganograma = 0
        nrNivelTotalizacao = 0
        nrNivelSaltoPagina = 0
        inAnalitico = -1
        inOrdemClass.Value = "A"
        ReDim SelecaoLotacao(0)
        ReDim SelecaoMatricula(0)
        ReDim SelecaoVinculo(0)
        ReDim SelecaoCargo(0)
        ReDim SelecaoCargoGrupo(0)
        inOpcaoFiltragem.Value = "T"
        inIncluiDemitidos.Value = "N"
        inMostraDataDeAte.Value = "S"
        dtDe = ""
        dtAte = ""
        inMostraAsOutrasTelas.Value = "S"
        inMostraSituacaoFuncional.Value = "S"
        ' Turns all four functional situations on by default.
        inSituacaoFuncional(1) = -1
        inSituacaoFuncional(2) = -1
        inSituacaoFuncional(3) = -1
        inSituacaoFuncional(4) = -1
        dsLiquido = "0,1,2"
        inOrganogramaQuebra = 0
        inDemitidosMes = -1
        inReintegrados = False
        inMostraFuncao.Value = "S"
        inSelecionaExceto = 0
        inBloqueiaOrganogramaQuebra = False
        ' Each query leaves its result in glbSnapShot. That recordset is read at once and closed
        ' before the next funCreateRecordsetEx call, which reuses it.
        funCreateRecordsetEx("Select top 1 CdFuncao from MovimentoFuncao", 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma)
        ' Not EOF is a Boolean, and storing it in a Short gives -1 when MovimentoFuncao has any
        ' row and 0 when it is empty.
        inFuncao = Not glbSnapShot.EOF
        glbSnapShot.Close()

        funCreateRecordsetEx("Select dtFolha from Empresa", 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma)

        Dim strDtFolha As String

        ' Only the first row's dtFolha is used.
        If Not glbSnapShot.EOF Then
            strDtFolha = glbSnapShot("dtFolha").Value
        End If
        glbSnapShot.Close()

        ' Reformats the payroll date month-first inside # delimiters, the date literal form this
        ' SQL uses. The query looks for a location with cdLocalDestino above 0 that has at least
        ' one employee who is not terminated or whose dtCalcRescisao falls on or after that date.
        funCreateRecordsetEx("Select top 1 cdLocal from Local where cdLocalDestino > 0" &
                                " and Exists(Select cdMatricula from Funcionario" &
                                " where Funcionario.cdLocal = Local.cdLocal" &
                                " and (dtRescisao is null or dtCalcRescisao >= #" & VB6Methods.Format6(strDtFolha, "mm/dd/yyyy", 0, 0) & "#))", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma)
        ' Becomes -1 when such a location exists and 0 otherwise.
        inCedencia = Not glbSnapShot.EOF
        glbSnapShot.Close()
        inMostraOrganogramaContabil = 0
        inConsideraDadosAlterados = True
        inHabilitaDadosAlterados = False
        inConsideraLotacaoTodoPeriodo = False
        inSemOpcaoAnaliticoSintetico = False
    End Sub

    Private Sub Clonar(clonarDe As Seleciona)
        ' GetProperties returns the public properties, and every one declared here is a read/write
        ' auto property, so SetValue works for each.
        Dim lstProps As List(Of Reflection.PropertyInfo) = GetType(Seleciona).GetProperties().ToList()

        For Each propriedade As Reflection.PropertyInfo In lstProps
            ' Arrays get a new instance, so that setting an element on the clone does not change
            ' the source's array.
            If propriedade.PropertyType.IsArray Then
                ClonarArray(propriedade, clonarDe)
            Else
                ' Any property that is not an array is assigned exactly as read from clonarDe.
                propriedade.SetValue(Me, propriedade.GetValue(clonarDe))
            End If
        Next
    End Sub

    Private Sub ClonarArray(propriedade As Reflection.PropertyInfo, clonarDe As Seleciona)
        ' The source array must not be Nothing, because arr.GetType would fail. Objects built with
        ' New() always have these arrays allocated.
        Dim arr As Array = propriedade.GetValue(clonarDe)
        Dim tipoElemento As Type = arr.GetType().GetElementType()
        Dim tamanho As Integer = arr.Length
        ' Array.CreateInstance makes a zero-based array of the same element type and length.
        ' Element values are then assigned one by one, not rebuilt.
        Dim arrNovo As Array = Array.CreateInstance(tipoElemento, tamanho)
        ' VB arrays here are one-dimensional and zero-based, so LBound to UBound covers every
        ' index of arrNovo.
        For i As Integer = LBound(arr) To UBound(arr)
            arrNovo(i) = arr(i)
        Next

        propriedade.SetValue(Me, arrNovo)
    End Sub
End Class

' Two value-type records: one holds a supplier's bid on a lot item, the other a budget entry for a
' research item. Each keeps some fields as fixed-length strings that InitializeUDT allocates and
' that the Boolean constructor sets up. Clone copies the structure, then replaces each
' fixed-length field with that field's own Clone result.
Imports VBLibrary

Public Structure glbProposta
    Implements System.ICloneable

    Public cdFornecedor As Integer
    Public nmFornecedor As String
    Public dtRealizacao As String
    Public Lote As Integer
    Public dsLote As String
    Public nrItemProposta As Integer
    Public qtItemProposta As Decimal
    Public daUnidadeProposta As VB6FixedString
    Public vlCotacaoProposta As Decimal
    Public dsPrazoExecucaoProposta As String
    Public nrPrazoExecucao As Double
    Public dsPrazoEntrega As VB6FixedString
    Public nrPrazoEntrega As Short
    Public dsUnidadePrazo As VB6FixedString
    Public MarcaItemProposta As String
    Public inVencedor As VB6FixedString
    Public inControle As Short
    Public cdTipoDesclassificacao As Short
    Public dsMotivo As String
    Public dsProduto As String
    Public PC_BDI As Decimal
    Public PC_ENCARGO_SOCIAL As Decimal
    Public FK_TIPO_ORCAMENTO As Short
    Public TP_EXECUCAO_ITEM As enuTipoExecucaoItem

    ''' <summary>
    ''' The argument is ignored. A VB structure cannot declare a parameterless constructor, so this
    ''' overload is the way to run InitializeUDT at creation.
    ''' </summary>
    Public Sub New(ByVal dummyArg As Boolean)
        InitializeUDT()
    End Sub

    Public Sub InitializeUDT()
        ' Widths are 5, 8, 8 and 1 characters. A structure built without this call has these
        ' fields unassigned, and Clone would then call Clone on them.
        daUnidadeProposta = New VB6FixedString(5)
        dsPrazoEntrega = New VB6FixedString(8)
        dsUnidadePrazo = New VB6FixedString(8)
        inVencedor = New VB6FixedString(1)
    End Sub

    Public Function Clone() As glbProposta
        ' Assigning Me copies every field; the immutable String fields can be shared as they are.
        Dim copia As glbProposta = Me
        copia.daUnidadeProposta = daUnidadeProposta.Clone()
        copia.dsPrazoEntrega = dsPrazoEntrega.Clone()
        copia.dsUnidadePrazo = dsUnidadePrazo.Clone()
        copia.inVencedor = inVencedor.Clone()
        Return copia
    End Function

    ''' <summary>
    ''' Serves ICloneable callers by returning the typed copy boxed as Object.
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function

End Structure

Public Structure glbOrcamentarioPesquisa
    Implements System.ICloneable

    Public Lote As Integer
    Public nrItem As Integer
    Public cdProduto As Integer
    Public cdDespesa As VB6FixedString
    Public dsDespesa As VB6FixedString
    Public qtdeItem As Decimal
    Public cdFonteRecurso As VB6FixedString
    Public cdAplicacao As VB6FixedString

    Public Sub New(ByVal dummyArg As Boolean)
        InitializeUDT()
    End Sub

    ''' <summary>
    ''' Widths are 10, 40, 10 and 10 characters, sized the same way as in glbProposta.
    ''' </summary>
    Public Sub InitializeUDT()
        cdDespesa = New VB6FixedString(10)
        dsDespesa = New VB6FixedString(40)
        cdFonteRecurso = New VB6FixedString(10)
        cdAplicacao = New VB6FixedString(10)
    End Sub

    Public Function Clone() As glbOrcamentarioPesquisa
        Dim copia As glbOrcamentarioPesquisa = Me
        ' The Integer and Decimal fields are already copied by the assignment above.
        copia.cdDespesa = cdDespesa.Clone()
        copia.dsDespesa = dsDespesa.Clone()
        copia.cdFonteRecurso = cdFonteRecurso.Clone()
        copia.cdAplicacao = cdAplicacao.Clone()
        Return copia
    End Function

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function

End Structure

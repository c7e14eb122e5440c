' Defines two sequential-layout record structures, one for an item line (number, quantity, unit,
' description, unit price, a flag) and one for a supplier record, whose fixed-length text fields
' are sized in InitializeUDT. Each record must be built with New(True) or have InitializeUDT
' called before its fixed-length fields are used, and before Clone, since Clone calls Clone on
' each of those fields. Clone copies the structure and then gives the copy the clones of those
' fields.
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
''' <summary>
''' Sequential layout keeps the fields in declaration order when the structure is marshalled.
''' </summary>
<StructLayout(LayoutKind.Sequential)>
Public Structure typItem
    Implements System.ICloneable
    Dim NumeroItem As Integer
    Dim quantidade As Decimal
    Dim Unidade As VBLibrary.VB6FixedString
    Dim Descrição As String
    Dim ValorUnitario As Decimal
    ''' <summary>
    ''' Marshalled as a VARIANT_BOOL, the two-byte COM Boolean where True is -1 and False is 0.
    ''' </summary>
    <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)> Dim idConcessao As Boolean

    ''' <summary>
    ''' VB structures cannot declare a parameterless constructor, so the Boolean argument only
    ''' exists to run InitializeUDT; its value is ignored. A structure made with its default value
    ''' keeps Nothing in Unidade.
    ''' </summary>
    Public Sub New(ByVal dummyArg As Boolean)
        InitializeUDT()
    End Sub

    Public Sub InitializeUDT()
        ' Unidade is given a fixed length of 5 characters.
        Unidade = New VBLibrary.VB6FixedString(5)
    End Sub

    Public Function Clone() As typItem
        ' Assigning Me copies every field into a, including the reference held in Unidade.
        Dim a As typItem = Me
        ' Unidade is replaced with the result of its own Clone, so the copy does not hold the
        ' original's instance.
        a.Unidade = Unidade.Clone()
        Return a
    End Function

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function
End Structure
<StructLayout(LayoutKind.Sequential)>
Public Structure typFornecedor
    Implements System.ICloneable
    Dim cdFornecedor As Integer
    Dim nmFornecedor As VBLibrary.VB6FixedString
    Dim nmFantasia As VBLibrary.VB6FixedString
    Dim tpPessoa As Short
    Dim nrCGCCPF As Double
    Dim nrInscricaoEstadual As VBLibrary.VB6FixedString
    Dim nrInscricaoMunicipal As VBLibrary.VB6FixedString
    Dim nmCategoria As VBLibrary.VB6FixedString
    Dim NmLogradouro As VBLibrary.VB6FixedString
    Dim nrImovel As VBLibrary.VB6FixedString
    Dim dsComplementoLogradouro As VBLibrary.VB6FixedString
    Dim nmCidade As VBLibrary.VB6FixedString
    Dim sgUF As VBLibrary.VB6FixedString
    Dim cdCEP As Integer
    Dim nrTelefone As String
    Dim nrFaxTelex As String
    Dim dsEnderecoInternet As String
    Dim nmContato As VBLibrary.VB6FixedString
    Dim cdCboCargo As Short
    Dim cdCI As Double
    Dim cdGrupoCboCargo As Integer
    Dim nrPIS As Double
    Dim nmBairro As VBLibrary.VB6FixedString
    Dim cdNaturezaCredito As Short
    Dim idTipoFornecimento As VBLibrary.VB6FixedString
    Dim nrDocumentoEstrangeiro As VBLibrary.VB6FixedString

    ''' <summary>
    ''' Same pattern as typItem: the argument is ignored and only triggers InitializeUDT.
    ''' </summary>
    Public Sub New(ByVal dummyArg As Boolean)
        InitializeUDT()
    End Sub

    ''' <summary>
    ''' Gives fourteen text fields their fixed lengths, for example 70 for nmFornecedor and 2 for
    ''' sgUF; the String fields such as nrTelefone stay variable-length.
    ''' </summary>
    Public Sub InitializeUDT()
        nmFornecedor = New VBLibrary.VB6FixedString(70)
        nmFantasia = New VBLibrary.VB6FixedString(30)
        nrInscricaoEstadual = New VBLibrary.VB6FixedString(25)
        nrInscricaoMunicipal = New VBLibrary.VB6FixedString(15)
        nmCategoria = New VBLibrary.VB6FixedString(60)
        NmLogradouro = New VBLibrary.VB6FixedString(70)
        nrImovel = New VBLibrary.VB6FixedString(10)
        dsComplementoLogradouro = New VBLibrary.VB6FixedString(50)
        nmCidade = New VBLibrary.VB6FixedString(20)
        sgUF = New VBLibrary.VB6FixedString(2)
        nmContato = New VBLibrary.VB6FixedString(20)
        nmBairro = New VBLibrary.VB6FixedString(50)
        idTipoFornecimento = New VBLibrary.VB6FixedString(1)
        nrDocumentoEstrangeiro = New VBLibrary.VB6FixedString(25)
    End Sub

    Public Function Clone() As typFornecedor
        ' The copy starts as a copy of every field; the fourteen fixed-length fields are then
        ' swapped for their clones.
        Dim a As typFornecedor = Me
        a.nmFornecedor = nmFornecedor.Clone()
        a.nmFantasia = nmFantasia.Clone()
        a.nrInscricaoEstadual = nrInscricaoEstadual.Clone()
        a.nrInscricaoMunicipal = nrInscricaoMunicipal.Clone()
        a.nmCategoria = nmCategoria.Clone()
        a.NmLogradouro = NmLogradouro.Clone()
        a.nrImovel = nrImovel.Clone()
        a.dsComplementoLogradouro = dsComplementoLogradouro.Clone()
        a.nmCidade = nmCidade.Clone()
        a.sgUF = sgUF.Clone()
        a.nmContato = nmContato.Clone()
        a.nmBairro = nmBairro.Clone()
        a.idTipoFornecimento = idTipoFornecimento.Clone()
        a.nrDocumentoEstrangeiro = nrDocumentoEstrangeiro.Clone()
        Return a
    End Function

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function
End Structure

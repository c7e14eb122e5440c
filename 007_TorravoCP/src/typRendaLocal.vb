Imports VBLibrary
Imports System.Runtime.InteropServices
<StructLayoutAttribute(LayoutKind.Sequential)> Public Structure typRendaLocal
    Implements ICloneable
    Public idRendaLocal As VB6FixedString
    Public cdReceita As String
    Public cdCategoriaEconomica As String
    Public dsCategoriaEconomica As String
    Public idContribuicao As Short

    ''' <summary>
    ''' Structures cannot declare a parameterless constructor, so this argument only selects the
    ''' overload that runs InitializeUDT.
    ''' </summary>
    Public Sub New(ByVal dummyArg As Boolean)
        InitializeUDT()
    End Sub

#Region "ICloneable"
    Public Function Clone() As typRendaLocal
        Dim Result As typRendaLocal = Me
        ' Strings and the Short need no deep copy, so only idRendaLocal is cloned separately.
        Result.idRendaLocal = idRendaLocal.Clone()
        Return Result
    End Function

    Private Function cloneObject() As Object Implements ICloneable.Clone
        Return Clone()
    End Function
#End Region

    ''' <summary>
    ''' Método para inicializar os arrays de tamanho fixo (VB6FixedString ou VB6FixedArray<>) do UDT
    ''' </summary>
    ''' <remarks>Deve ser chamado no construtor de cada classe que contém UDT de tamanho fixo</remarks>
    Public Sub InitializeUDT()
        ' Fixed length of one character.
        idRendaLocal = New VB6FixedString(1)
    End Sub
End Structure

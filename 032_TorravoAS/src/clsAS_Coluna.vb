' Stores the definition of one grid column: name, data type, title, width, mask, order, alignment,
' and the flags Visivel, Editavel, Obrigatorio, EhCampoTotal and EhColunaAjustavel. It is a plain
' set of read/write properties with no validation. clsAS_Colunas.AdicionaColunaExt fills one in
' and applies the rules across columns, such as allowing only one total column. Dispose only drops
' the reference to the image set, and the other fields are strings, numbers and enums that need no
' release.
Imports System.Runtime.InteropServices
Imports SULibrary

''' <summary>
''' The ProgId gives COM clients a stable name for creating this class; the VB6Object attribute
''' carries the same name string.
''' </summary>
<ProgId("asGridPaginadaP.clsAS_Coluna")>
<VBLibrary.VB6Object("asGridPaginadaP.clsAS_Coluna")>
Public Class clsAS_Coluna
    Implements IDisposable

    Private glfNome As String = ""
    Private glfTipoDado As enuContainerDataType
    Private glfTitulo As String = ""
    ''' <summary>
    ''' Width is a Single here, unlike the Int16 Tamanho of clsASColuna, so fractional values are
    ''' kept.
    ''' </summary>
    Private glfTamanho As Single
    Private glfExibirToolTipSomatorio As Boolean
    Private glfImagens As clsAS_ImagensColuna
    Private glfMascara As String = ""
    ''' <summary>
    ''' Starts False when the object is created with New. AdicionaColunaExt passes True unless told
    ''' otherwise, so a column built directly stays non-visible until Visivel is set.
    ''' </summary>
    Private glfVisivel As Boolean
    Private glfOrdem As Short
    Private glfAlinhamento As enuAlinhamentoGridPaginada
    Private glfEditavel As Boolean
    Private glfObrigatorio As Boolean
    Private glfEhCampoTotal As Boolean
    Private glfDescricaoCampoTotal As String = ""
    Private glfEhColunaAjustavel As Boolean


    ''' <summary>
    ''' Clears only this object's reference to the image set. The clsAS_ImagensColuna instance
    ''' itself is not disposed here, so other holders of it keep a usable object.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        glfImagens = Nothing

    End Sub

    Public Property Nome() As String
        Get
            Return glfNome
        End Get
        Set(ByVal pValue As String)
            glfNome = pValue
        End Set
    End Property

    Public Property TipoDado() As enuContainerDataType
        Get
            Return glfTipoDado
        End Get
        Set(ByVal pValue As enuContainerDataType)
            glfTipoDado = pValue
        End Set
    End Property

    Public Property Titulo() As String
        Get
            Return glfTitulo
        End Get
        Set(ByVal pValue As String)
            glfTitulo = pValue
        End Set
    End Property

    Public Property Tamanho() As Single
        Get
            Return glfTamanho
        End Get
        Set(ByVal pValue As Single)
            glfTamanho = pValue
        End Set
    End Property

    Public Property ExibirToolTipSomatorio() As Boolean
        Get
            Return glfExibirToolTipSomatorio
        End Get
        Set(ByVal pValue As Boolean)
            glfExibirToolTipSomatorio = pValue
        End Set
    End Property

    ''' <summary>
    ''' Stores the caller's reference as given, so later changes made through that
    ''' clsAS_ImagensColuna object show through this column too.
    ''' </summary>
    Public Property Imagens() As clsAS_ImagensColuna
        Get
            Return glfImagens
        End Get
        Set(ByVal pValue As clsAS_ImagensColuna)
            glfImagens = pValue
        End Set
    End Property

    Public Property Mascara() As String
        Get
            Return glfMascara
        End Get
        Set(ByVal pValue As String)
            glfMascara = pValue
        End Set
    End Property

    Public Property Visivel() As Boolean
        Get
            Return glfVisivel
        End Get
        Set(ByVal pValue As Boolean)
            glfVisivel = pValue
        End Set
    End Property

    Public Property Ordem() As Short
        Get
            Return glfOrdem
        End Get
        Set(ByVal pValue As Short)
            glfOrdem = pValue
        End Set
    End Property

    Public Property Alinhamento() As enuAlinhamentoGridPaginada
        Get
            Return glfAlinhamento
        End Get
        Set(ByVal pValue As enuAlinhamentoGridPaginada)
            glfAlinhamento = pValue
        End Set
    End Property

    Public Property Editavel() As Boolean
        Get
            Return glfEditavel
        End Get
        Set(ByVal pValue As Boolean)
            glfEditavel = pValue
        End Set
    End Property

    Public Property Obrigatorio() As Boolean
        Get
            Return glfObrigatorio
        End Get
        Set(ByVal pValue As Boolean)
            glfObrigatorio = pValue
        End Set
    End Property

    Public Property EhCampoTotal() As Boolean
        Get
            Return glfEhCampoTotal
        End Get
        Set(ByVal pValue As Boolean)
            glfEhCampoTotal = pValue
        End Set
    End Property

    Public Property DescricaoCampoTotal() As String
        Get
            Return glfDescricaoCampoTotal
        End Get
        Set(ByVal pValue As String)
            glfDescricaoCampoTotal = pValue
        End Set
    End Property

    Public Property EhColunaAjustavel() As Boolean
        Get
            Return glfEhColunaAjustavel
        End Get
        Set(ByVal pValue As Boolean)
            glfEhColunaAjustavel = pValue
        End Set
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is ignored, so both paths run the same reference drop. Calling Dispose
    ''' twice just sets the field to Nothing again.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class

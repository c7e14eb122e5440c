' Pairs a Short value with an Image; clsAS_ImagensColuna stores these pairs and finds one by its
' Valor.
Imports System.Drawing
Imports VBLibrary

#Region "Comentarios..."

'---------------------------------------------------------------------------------------
' Purpose : Classe Interna do ASGridPaginada ... não exponível...
'---------------------------------------------------------------------------------------

#End Region

<System.Runtime.InteropServices.ProgId("asGridPaginadaP.clsAS_ImagemColuna")> _
<VB6ObjectAttribute("asGridPaginadaP.clsAS_ImagemColuna")> _
Public Class clsAS_ImagemColuna

#Region "Declaracoes..."

    ''' <summary>
    ''' Lookup key; clsAS_ImagensColuna widens it into an integer container field.
    ''' </summary>
    Dim glfValor As Short

    Dim glfImagem As Image

#End Region

#Region "Propriedades..."

    Public Property Valor() As Short
        Get
            Valor = glfValor
        End Get
        Set(ByVal Value As Short)
            glfValor = Value
        End Set
    End Property

    Public Property Imagem() As Image
        Get
            Imagem = glfImagem
        End Get
        Set(ByVal Value As Image)
            glfImagem = Value
        End Set
    End Property

#End Region

End Class

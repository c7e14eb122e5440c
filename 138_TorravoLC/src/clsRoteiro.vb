' Defines a roteiro entry (a form or menu to run, with its phase, visibility, execution type and
' icon) and a list of entries that tracks a current item. Posiciona sets ItemPosicionado to the
' first entry matching a predicate. SaveIndex and LoadIndex store and restore that reference, so a
' caller can search and then return to where it was.
Imports SULibrary
Imports [AS].GridPaginada

Public Class clsRoteiro

    Public Property Key As [String]
    Public Property Tipo As enuTipoRoteiro
    Public Property Processo As [String]
    Public Property dsFase As [String]
    Public Property Fase As enuFaseRoteiro
    Public Property dsFaseRoteiro As [String]
    Public Property Obrigatorio As [Boolean]
    Public Property Visivel As [Boolean]
    Public Property Formulario As [String]
    Public Property Menu As [String]
    Public Property Parametros As String
    Public Property Icone As enuImagensFiltro
    Public Property TipoExecucao As enuTipoExecucao
    Public Property Nivel As Int16
    Public Property hWnd As Int32
    Public Property MensagemAbertura As String
    Public Property Assembly As String

    Public Overrides Function ToString() As String
        Return (Me.dsFase)
    End Function

End Class

Public Class clsListaRoteiro
    Inherits List(Of clsRoteiro)


    Public TipoObjeto As enuTipoObjetoRoteiro
    Public DtAno As Int16
    Public Numero As Int32

    Public ItemPosicionado As clsRoteiro
    Private _itemPosicionadoSalvo As clsRoteiro

    ''' <summary>
    ''' Find returns Nothing when no entry matches, so a failed search also clears the current item.
    ''' </summary>
    Public Function Posiciona(match As System.Predicate(Of clsRoteiro)) As Boolean
        Me.ItemPosicionado = Find(match)
        Return Me.ItemPosicionado IsNot Nothing
    End Function

    Public Sub SaveIndex()
        Me._itemPosicionadoSalvo = Me.ItemPosicionado
    End Sub

    Public Sub LoadIndex()
        Me.ItemPosicionado = Me._itemPosicionadoSalvo
    End Sub

    ''' <summary>
    ''' This hides List.Clear and also resets the header fields, but ItemPosicionado and the saved
    ''' item keep their values. A call made through a List(Of clsRoteiro) reference reaches only the
    ''' base Clear.
    ''' </summary>
    Public Sub Clear()
        MyBase.Clear()
        Me.TipoObjeto = enuTipoObjetoRoteiro.Nenhum
        Me.DtAno = 0
        Me.Numero = 0
    End Sub
End Class

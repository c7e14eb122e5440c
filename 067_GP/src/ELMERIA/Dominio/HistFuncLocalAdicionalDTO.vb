' Holds one change entry: its position fields, an Opercao value of Enums.TipoOperacaoBD, and three
' FuncLocalAdicionalModel snapshots named Novo, Antigo and Excluido.
Namespace GP.Dominio
Public Class HistFuncLocalAdicionalDTO

    Public Property Tipo As Int32

    Public Property Ordem As Int32

    Public Property CodigoLocal As Int32

    Public Property DescricaoLocal As String

    Public Property CodigoLotacao As String


    Public Property Opercao As Enums.TipoOperacaoBD

    Public Property Novo As FuncLocalAdicionalModel

    Public Property Antigo As FuncLocalAdicionalModel

    Public Property Excluido As FuncLocalAdicionalModel

End Class
End Namespace

Namespace GP.Dominio.DataModels
Public Class HistFuncLocalAdicionalModel
    ''' <summary>
    ''' O identificador não provê um valor de negócio e portanto não faz parte 
    ''' do Domain Model
    ''' </summary>
    <Identity, PrimaryKey>
    Public Property Id() As Int32

    Public Property cdMatricula As Integer
    Public Property sqContrato As Integer
    Public Property dtInicio As Date
    ''' <summary>
    ''' dtFim is a non-nullable Date, so an unset end date reads as Date.MinValue, not Nothing.
    ''' </summary>
    Public Property dtFim As Date
    Public Property cdLocal As Integer
    Public Property dsLocal As String
    Public Property cdLotacao As String
End Class
End Namespace

Namespace Global.Torravo.Financeira.Contabilidade.MatrizSaldoContabil.Repositorios.POCOEntities
    ''' <summary>
    ''' One power and organ (poder e órgão) of the MSC; Codigo is written "XX.XXX".
    ''' </summary>
    Public Class Poder
        Public Property Id As Integer
        Public Property Codigo As String
        Public Property Nomenclatura As String
    End Class
End Namespace

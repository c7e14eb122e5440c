' Holds one PPACC_TCE row on top of Entity, together with a dictionary of PPAElementoComum entries
' keyed by Integer. GetCamposElementosComuns reads each entry's DsCampoElementoComum from that
' dictionary.
Imports Torravo.Financeira.Comum

Namespace POCOEntities

    Public Class PPACC_TCE : Inherits Entity
        'INFO:ModelGeratorAddEntity
        'INFO:ModelGeratorAddPropertySeparado

        Public Property CdContaCorrenteTCE As Integer
        Public Property CdProtocoloIdentificacao As String
        Public Property DsDescricao As String
        Public Property DsFuncao As String
        Public Property DsIdentificador As String
        Public Property DtAlteracao As Date
        Public Property FlagiIdInversaoSaldoCorrente As String
        Public Property IdAssunto As Integer
        Public Property IdInversaoSaldoCorrente As String
        Public Property IdSituacao As Short
        Public Property IdTipo As Short
        ''' <summary>
        ''' The New initializer gives every instance its own empty dictionary, so this is never
        ''' Nothing unless it is reassigned.
        ''' </summary>
        Public Property PPAElementoComum As New System.Collections.Generic.Dictionary(Of Integer, PPAElementoComum)

        Public Overrides Function Clone() As Object
            ' The scalar properties are copied, but the dictionary is passed by reference. The
            ' clone and the original therefore share one dictionary, and an entry added through
            ' either one appears in both.
            Return New PPACC_TCE() With {.IdSituacao = IdSituacao, .IdTipo = IdTipo, .CdContaCorrenteTCE = CdContaCorrenteTCE, .IdAssunto = IdAssunto, .DtAlteracao = DtAlteracao, .DsIdentificador = DsIdentificador, .DsDescricao = DsDescricao, .DsFuncao = DsFuncao, .CdProtocoloIdentificacao = CdProtocoloIdentificacao, .IdInversaoSaldoCorrente = IdInversaoSaldoCorrente, .FlagiIdInversaoSaldoCorrente = FlagiIdInversaoSaldoCorrente, .PPAElementoComum = Me.PPAElementoComum}
        End Function

        ''' <summary>
        ''' Returns the DsCampoElementoComum of each dictionary value, in the order the dictionary
        ''' enumerates them. An empty dictionary gives an empty list, and duplicates or Nothing
        ''' values are kept as they are. For example, values with fields "A" and "B" give a new
        ''' two-item list, "A" then "B", which the caller may change without touching the
        ''' dictionary.
        ''' </summary>
        Public Function GetCamposElementosComuns() As List(Of String)
            Dim vlRet As New List(Of String)

            vlRet.AddRange(Me.PPAElementoComum.Values.Select(Function(inElementoComuns) inElementoComuns.DsCampoElementoComum).ToList)

            Return vlRet
        End Function

        'INFO:ModelGeratorAddMethod

    End Class
End Namespace

''' <summary>
''' Acts as a validation node in the same four-level hierarchy as the grid items, holding a
''' "]|["-separated list of validations, the table and field it refers to, and an error counter.
''' TestaItemPai links each node to its parent with the same level rules. AumentaQuantidadeErros
''' pushes every error count up through all ancestors, so upper levels hold the sum of their
''' descendants. QuantidadeValidacoes must be called before GetValidacaoIndice, because it fills the
''' array that GetValidacaoIndice reads. GetToaster returns a " » "-joined breadcrumb from the
''' attached service, or an empty string when no service is set.
''' </summary>
Public Class clsItemValidacao

    Friend Enum enuNivel
        NivelFuncionalidade = 1
        NivelGrupo = 2
        NivelSubGrupo = 3
        NivelCampo = 4
    End Enum
    Public ID As Short
    Public Validacoes As String = ""

    Public Tabela As String = ""
    Public Campo As String = ""
    Public CampoDescricao As String = ""

    Public ToasterService As clsBreadcrumbService = Nothing
    Private QuantidadeErros As Integer = 0
    Public ItemPai As clsItemValidacao = Nothing
    'Parametros
    Public CdFuncionalidade, CdGrupo, CdSubGrupo, CdCampo As Short
    Public AlwaysShow As Boolean
    Private arrValidacoes() As String
    Public cdUltimaPessoa As Integer = 0

    Public Function QuantidadeValidacoes() As Short
        arrValidacoes = VBLibrary.VB6Methods.Split6(Me.Validacoes, "]|[", -1, CompareMethod.Binary)
        QuantidadeValidacoes = VBLibrary.VB6ArrayMethods.UBound6(arrValidacoes, 1)
    End Function

    Public Function GetValidacaoIndice(idx As Short) As String
        GetValidacaoIndice = arrValidacoes(idx)
    End Function

    Function GetToaster() As String
        GetToaster = ""
        If Not Me.ToasterService Is Nothing Then
            GetToaster = Me.ToasterService.GetToasterByID(ID, " » ")
        End If
    End Function

    Public Function AumentaQuantidadeErros(Optional Quantidade As Integer = 1)
        Me.QuantidadeErros += Quantidade

        If Not ItemPai Is Nothing Then
            ItemPai.AumentaQuantidadeErros(Quantidade)
        End If
    End Function

    Public Function GetLevel() As Short
        If (CdCampo > 0) Then
            GetLevel = enuNivel.NivelCampo
        ElseIf (CdSubGrupo > 0) Then
            GetLevel = enuNivel.NivelSubGrupo
        ElseIf (CdGrupo > 0) Then
            GetLevel = enuNivel.NivelGrupo
        ElseIf (CdFuncionalidade > 0) Then
            GetLevel = enuNivel.NivelFuncionalidade
        Else
            GetLevel = 0
        End If
    End Function
    Public Function TestaItemPai(Pai As clsItemValidacao) As Boolean
        TestaItemPai = False
        If GetLevel() = enuNivel.NivelCampo Then
            If Pai.GetLevel() = enuNivel.NivelSubGrupo And Pai.CdSubGrupo = CdSubGrupo And Pai.CdGrupo = CdGrupo And Pai.CdFuncionalidade = CdFuncionalidade Then
                ItemPai = Pai
                TestaItemPai = True
            End If
        ElseIf GetLevel() = enuNivel.NivelSubGrupo Then
            If Pai.GetLevel() = enuNivel.NivelGrupo And Pai.CdGrupo = CdGrupo And Pai.CdFuncionalidade = CdFuncionalidade Then
                ItemPai = Pai
                TestaItemPai = True
            End If
        ElseIf GetLevel() = enuNivel.NivelGrupo Then
            If Pai.GetLevel() = enuNivel.NivelFuncionalidade And Pai.CdFuncionalidade = CdFuncionalidade Then
                ItemPai = Pai
                TestaItemPai = True
            End If
        End If
    End Function

    Public Function GetQuantidadeErros() As Integer
        GetQuantidadeErros = QuantidadeErros
    End Function

End Class

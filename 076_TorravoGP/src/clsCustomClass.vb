' Implements clsCustom with hooks that do nothing. Gravar, Excluir, ValidarCampos and Critica
' always return True, so the caller's flow continues unchanged. HeightCamposCustom returns 0.
Imports SULibrary
Class clsCustomClass
    Implements clsCustom

    ''' <summary>
    ''' Leaves parArrayTabs untouched, so no tab is added.
    ''' </summary>
    Sub IncluirNovaAba(ByRef parArrayTabs() As String) Implements clsCustom.IncluirNovaAba

    End Sub

    ''' <summary>
    ''' A height of 0 asks the caller to reserve no extra space.
    ''' </summary>
    Function HeightCamposCustom() As Short Implements clsCustom.HeightCamposCustom
        HeightCamposCustom = 0
    End Function

    Sub Init(ByRef parForm As VBLibrary.VB6Form) Implements clsCustom.Init

    End Sub

    Sub Ler(parParametros As SULibrary.clsContainer) Implements clsCustom.Ler

    End Sub

    Function Gravar(parIncluir As Boolean, parParametros As SULibrary.clsContainer) As Boolean Implements clsCustom.Gravar
        Gravar = True
    End Function

    Function Excluir(parParametros As clsContainer) As Boolean Implements clsCustom.Excluir
        Excluir = True
    End Function

    Sub LimparForm() Implements clsCustom.LimparForm

    End Sub

    Function ValidarCampos() As Boolean Implements clsCustom.ValidarCampos
        ValidarCampos = True
    End Function

    Function Critica(parParametros As clsContainer) As Boolean Implements clsCustom.Critica
        Critica = True
    End Function

End Class

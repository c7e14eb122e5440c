' Declares the contract a custom extension implements to add fields to a form: a tab and its
' height, setup with the form, and read, validate, check, save, delete and clear operations on
' clsContainer data.
Imports SULibrary
<VBLibrary.VB6AnnotationAttribute(UseClassSuffix:=True)>
Interface clsCustom

    Sub IncluirNovaAba(ByRef parArrayTabs() As String)

    Function HeightCamposCustom() As Short

    Sub Init(ByRef parForm As VBLibrary.VB6Form)

    Sub Ler(ByVal parParametros As clsContainer)

    Function Gravar(ByVal parIncluir As Boolean, ByVal parParametros As clsContainer) As Boolean

    Function Excluir(ByVal parParametros As clsContainer) As Boolean

    Sub LimparForm()

    Function ValidarCampos() As Boolean

    Function Critica(ByVal parParametros As clsContainer) As Boolean

End Interface

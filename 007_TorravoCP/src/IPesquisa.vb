' Contract for a search definition. Properties supply the view name, title, default field, form
' size and view configuration, and SetViewConfig prepares that configuration. Show displays the
' search and returns an enumModalResult.
Imports SULibrary

Public Interface IPesquisa

    ReadOnly Property GetViewName As String
    ReadOnly Property RequireUG As Boolean
    ReadOnly Property DefaultFieldSearch As String
    ReadOnly Property Title As String
    ReadOnly Property ViewConfig As clsPesquisaViewConfig
    ReadOnly Property DefaultFormWidth As Integer
    ReadOnly Property DefaultFormHeight As Integer
    ReadOnly Property Result As clsContainer
    ReadOnly Property ShowMsgWhenNoFilters As Boolean

    Sub SetViewConfig()
    Function Show(parFormSender As VBLibrary.VB6Form, parObjectSender As System.Windows.Forms.Control, _
                  parModal As Boolean, parMultiSelect As Boolean, _
                  Optional parFormDetalhes As Object = Nothing, _
                  Optional parCarregarUltimaPesquisa As Boolean = False, _
                  Optional parOpenForm As VBLibrary.VB6Form = Nothing) As enumModalResult
    ''' <summary>
    ''' parArgs is ByRef, so the implementation can supply or replace the argument object.
    ''' </summary>
    Sub OpenFormGetArgs(ByRef parArgs As Object)
End Interface

''' <summary>
''' Callback signatures: one passes a single option string to a handler; the other maps a context ID
''' to a form.
''' </summary>
Public Delegate Sub IncluiMenusDelegate(ByVal parOpcao As String)

''' <summary>
''' The form, SU controller and modal flag come back through ByRef arguments, and the Boolean
''' reports the result.
''' </summary>
Public Delegate Function SelecionaFormularioDelegate(ByVal parContextID As String,
                                                     ByRef parFormulario As VBLibrary.VB6Form,
                                                     ByRef parFormularioW As SULibrary.SUControlador,
                                                     ByRef parFormularioModal As Boolean) As Boolean

''' <summary>
''' Callback that hands back a field's value through parRetornoCampo and returns an Int16.
''' </summary>
Public Delegate Function FDCamposInternosDelegate(ByVal parnrIndice As Int16, ByVal parnrQuery As Int16, ByVal parnmCampo As String, ByRef parRetornoCampo As Object) As Int16

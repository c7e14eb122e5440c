''' <summary>
''' Converts between a checkbox's 0/1 state and a numeric flag where 1 or -1 means checked. Reading
''' back always gives -1 or 0, so SelecionaValor(cb, 1) followed by ValorSelecionado(cb) returns -1,
''' not 1.
''' </summary>
Public Class clsCheckBoxService

    Public Const CNST_UNCHECKED As Integer = 0
    Public Const CNST_CHECKED As Integer = 1

    Public Shared Sub SelecionaValor(CheckBox As SUControls.ISUCheckBox, Valor As Short)
        If Valor = 1 Or Valor = -1 Then
            CheckBox.Value = CNST_CHECKED
        Else
            CheckBox.Value = CNST_UNCHECKED
        End If
    End Sub

    Public Shared Function ValorSelecionado(CheckBox As SUControls.ISUCheckBox) As Short
        If CheckBox.Value = CNST_CHECKED Then
            Return -1
        Else
            Return 0
        End If
    End Function

    Public Shared Function CheckBoxAssinalado(CheckBox As SUControls.ISUCheckBox) As Boolean
        Return CheckBox.Value = CNST_CHECKED
    End Function

End Class

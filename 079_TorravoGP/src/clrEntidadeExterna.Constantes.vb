Partial Public Class clrEntidadeExterna

    ' A check box's Value, as VB6's vbChecked / vbUnchecked.
    Private Const Checked As Short = 1
    Private Const Unchecked As Short = 0

End Class

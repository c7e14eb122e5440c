''' <summary>
''' A revenue deduction recorded against another expense, the record that IRecDeducOutrasDespesasDAO
''' reads and writes by unit, expense number and sequence. No caller reads its fields.
''' </summary>
Public Class RecDeducOutrasDespesas

End Class

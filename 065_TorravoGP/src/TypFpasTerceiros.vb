''' <summary>
''' Every field is a String, including the contribution percentage, so convert before any
''' arithmetic.
''' </summary>
Public Structure TypFpasTerceiros
    Dim CdTerceiro As String 'cdTerceiro
    Dim DSTerceiro As String ' dsTerceiro
    Dim PcContribuicaoterceiro As String ' PcContribuição(db.NUMBER)
    Dim InConvenio As String ' inConvenio (db.Text)
End Structure

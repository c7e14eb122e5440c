''' <summary>A material as the material forms hold it, with the largest description and short
''' name the database keeps (the forms' description box shows dsMaterial_len characters).</summary>
Public Structure typMaterial
    Public Const dsMaterial_len As Integer = 700
    Public Const daMaterial_len As Integer = 100
    Dim cdMaterial As Integer
    Dim dsMaterial As String
    Dim daMaterial As String
End Structure

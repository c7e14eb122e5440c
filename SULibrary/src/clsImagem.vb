''' <summary>A picture the portal's screens keep (declared by them; no member is called yet).</summary>
Public Class clsImagem
End Class

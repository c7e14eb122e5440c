''' <summary>
''' Returns the MDI client size minus the 3D border on each side. For example, 800x600 with 2-pixel
''' borders gives 796x596.
''' </summary>
Public Class clsMdiService

    Public Shared Function RetornaTamanhoSemBordas(mdiClient As MdiClient) As Size

        Return New Size(mdiClient.Size.Width - Windows.Forms.SystemInformation.Border3DSize.Width * 2, mdiClient.Size.Height - Windows.Forms.SystemInformation.Border3DSize.Height * 2)

    End Function

End Class

Option Strict Off
Option Explicit On

Imports System.Drawing.Image
Imports System.Drawing.Bitmap
Imports System.Drawing.Imaging
Imports System.Net.Mail
Imports System.Net.Mime.MediaTypeNames

Partial Public Class clrPessoa
    Inherits SULibrary.SUControlador

#Region "Propriedades"




#End Region

End Class

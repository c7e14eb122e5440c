' Declares two designer-generated checkbox fields and a label field for this partial controller
' class.
Imports GP.DAO
Imports SULibrary
Imports SUControls

Partial Public Class clrInstalacaoMedia
    Inherits SUControlador

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' WithEvents lets any part of this partial class handle these controls' events with Handles
    ''' clauses.
    ''' </summary>
    Public WithEvents chkinRetificacao As SUControls.ISUCheckBox
    Public WithEvents chkDSRFerias As SUControls.ISUCheckBox
    Public WithEvents Label7 As SUControls.ISULabel
#End Region

End Class

''' <summary>
''' Contract for one operation, HabilitaMenu, which receives a Windows Forms control.
''' </summary>
<VBLibrary.VB6Annotation(UseClassSuffix:=True)> _
Interface clsMenuCustomizado
    Sub HabilitaMenu(ByVal PNmMenu As System.Windows.Forms.Control)
End Interface

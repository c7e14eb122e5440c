Imports System.Windows.Forms
Imports VBLibrary

''' <summary>
''' The base of the GP screens: a framework form (SUForm, a VB6 form) that knows the help file of
''' the GP module it belongs to. F1 opens that file (or, when the screen names none, the module's
''' App6.HelpFile) at the screen's topic, HelpContextID.
''' </summary>
Public Class frmBase
    Inherits SUControls.SUForm

    ''' <summary>The GP modules' help files: each is the .chm of that name in the program's folder.</summary>
    Public Enum HelpFiles
        GP
        FileGP
        GP_Principal
        GP_Conversao
        GP_Plano_de_Saude
        Abono
        Modulo_Cadastro
        Modulo_Movimento
        Modulo_CalculoPagamento
        Modulo_Parametrizacao
        Modulo_RotinasAnuaiseMensais
        Modulo_Opcionais_AtoLegal
        Modulo_Opcionais_Concurso
        Modulo_GeradordeArquivos
    End Enum

    ''' <summary>The screen's help file; Nothing leaves F1 on the module's App6.HelpFile.</summary>
    Public Property HelpFile As HelpFiles?

    Protected Overrides Sub OnHelpRequested(ByVal hevent As HelpEventArgs)
        Dim arquivo As String = VB6Methods.App6.HelpFile
        If HelpFile.HasValue Then
            arquivo = System.IO.Path.Combine(VB6Methods.App6.Path, HelpFile.Value.ToString() & ".chm")
        End If
        If arquivo <> "" Then
            Help.ShowHelp(Me, arquivo, HelpNavigator.TopicId, CStr(HelpContextID))
            hevent.Handled = True
        End If
        MyBase.OnHelpRequested(hevent)
    End Sub

End Class

' Forwards this form's load, save and clear events to one controller, which is created on first
' use and given the trgFuncionarios grid and sbbButtonBar, so the form itself keeps no logic.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.Events

Partial Public Class frmeSocialConverteIndAdmissao
	Inherits frmBase
    Implements ISUFormControlado(Of clreSocialConverteIndAdmissao)
	
    Private glfControlador As clreSocialConverteIndAdmissao
    
    Public ReadOnly Property Controlador As clreSocialConverteIndAdmissao Implements ISUFormControlado(Of clreSocialConverteIndAdmissao).Controlador
        Get
            ' Lazy creation means every handler shares one controller; the designer controls must
            ' exist by then, because their references are copied into it.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
	End Property
	
    Public Function CriaAssociaControlador() As clreSocialConverteIndAdmissao Implements ISUFormControlado(Of clreSocialConverteIndAdmissao).CriaAssociaControlador
        Return New clreSocialConverteIndAdmissao(Me) With {.trgFuncionarios = trgFuncionarios,
                                                         .sbbButtonBar = sbbButtonBar}
    End Function

#Region " Form Handling Events "

    Private Sub Form_Load() Handles MyBase.Load
        ' The first Controlador access here triggers CriaAssociaControlador.
        Controlador.Form_Load()
    End Sub

#End Region


#Region " Implementação "

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

#End Region
    
#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()

        ' NOTA: O procedimento a seguir é exigido pelo Windows Form Designer
        ' Pode ser modificado usando o Windows Form Designer.  
        ' Não o modifique usando o editor de códigos.
        MyBase.ObjectIsInitializing = True
        Call InitializeComponent()
        MyBase.ObjectIsInitializing = False

    End Sub

#End Region

End Class

#Region "Comentário:  Tipo do Ato - Pensão"

#End Region

#Region "Options"
Option Explicit On
Option Strict On
#End Region

#Region "Imports"


#End Region


Partial Public Class frmSigPensao
    Implements SULibrary.ISUFormControlado(Of clrSigPensao)

#Region "Atributos"
    Private glfControlador As clrSigPensao
#End Region
#Region "Propriedades"
#Region "Controlador"
    ''' <summary>
    ''' Retorna o controlador utilizado por esse formulário.
    ''' </summary>
    ''' <returns>Classe controladora.</returns>
    ''' <remarks></remarks>
    ReadOnly Property Controlador() As clrSigPensao Implements SULibrary.ISUFormControlado(Of clrSigPensao).Controlador
        Get
            ' Built once on first use and reused by every handler, so all events share the same
            ' controller state.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
#End Region
#End Region

#Region "Overrides"
    ''' <summary>
    ''' Cria o controlador e associa automaticamente os botões, tabela e campos.
    ''' </summary>
    ''' <returns>Classe controladora do formulário.</returns>
    ''' <remarks></remarks>
    Function CriaAssociaControlador() As clrSigPensao Implements SULibrary.ISUFormControlado(Of clrSigPensao).CriaAssociaControlador
        ' The button bar and grid are read when the controller is created, so it must not be
        ' requested before InitializeComponent builds them. Otherwise it keeps Nothing for both,
        ' because the cached instance is never rebuilt.
        Return New clrSigPensao(Me) With {.sbbButtonBar = sbbButtonBar, .tgrnrCampo = tgrnrCampo}
    End Function
#End Region

#Region "Eventos"
    ''' <summary>
    ''' Each handler only forwards to the controller; screen logic belongs there, not in this form.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub
    Private Sub tgrnrCampo_Click() Handles tgrnrCampo.Click
        Controlador.tgrnrCampo_Click()
    End Sub
    Private Sub tgrnrCampo_RowDelete(Row As Integer) Handles tgrnrCampo.RowDelete
        Controlador.tgrnrCampo_RowDelete(Row)
    End Sub
    Private Sub tgrnrCampo_Leave() Handles tgrnrCampo.Leave
        Controlador.tgrnrCampo_Leave()
    End Sub
#End Region

#Region "CódigoCentralizado"
#Region "Código gerado pelo Windows Form Designer"
    ' NOTE: O procedimento a seguir é exigido pelo Windows Form Designer
    ' Pode ser modificado utilizando o Windows Form Designer.  
    ' Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub
#End Region
#End Region

End Class

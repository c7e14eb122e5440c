''' <summary>
''' Routes this form's button-bar, load and trgGrau events to a clrPEFormaIngresso controller. The
''' Controlador property creates the controller on first use, passing the form and its sbbButtonBar
''' and trgGrau controls. Each handler simply forwards to the controller method of the same name
''' without arguments.
''' </summary>
Public Class frmPEFormaIngresso
    Implements SULibrary.ISUFormControlado(Of clrPEFormaIngresso)

#Region " Controlador "

    ''' <summary>
    ''' Filled once by the Controlador getter, so every handler shares the same controller and its
    ''' state.
    ''' </summary>
    Private glfControlador As clrPEFormaIngresso

    Public ReadOnly Property Controlador() As clrPEFormaIngresso _
    Implements SULibrary.ISUFormControlado(Of clrPEFormaIngresso).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrPEFormaIngresso _
        Implements SULibrary.ISUFormControlado(Of clrPEFormaIngresso).CriaAssociaControlador
        Dim lclsControlador As clrPEFormaIngresso

        ' The controller gets only sbbButtonBar and trgGrau, so any other control it needs must be
        ' added to this With block.
        lclsControlador = New clrPEFormaIngresso(Me)
        With lclsControlador
            .sbbButtonBar = sbbButtonBar
            .trgGrau = trgGrau
        End With

        Return lclsControlador


    End Function

#End Region

#Region " Código Original "

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        Controlador.sbbButtonBar_Exclui()

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Controlador.sbbButtonBar_Grava()

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Controlador.sbbButtonBar_Limpa()

    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        Controlador.Form_Load()

    End Sub

    Private Sub trgGrau_Click() Handles trgGrau.Click

        ' Click and Leave on trgGrau are forwarded separately, so the controller handles both the
        ' selection and the focus change.
        Controlador.trgGrau_Click()

    End Sub

    Private Sub trgGrau_Leave() Handles trgGrau.Leave

        Controlador.trgGrau_Leave()

    End Sub

#End Region

End Class

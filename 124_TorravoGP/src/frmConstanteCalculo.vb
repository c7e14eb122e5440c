' Forwards each UI event of this form to a controller object of type clrConstanteCalculo, which is
' created lazily and then cached. The first read of Controlador builds the controller, passing it
' the form and a reference to each control it works on. All the handlers then share that one
' instance. Nearly every handler only calls the matching controller method; the print handler
' first centres panImprime on the form.
Imports VBLibrary.Events
Partial Public Class frmConstanteCalculo
    Implements SULibrary.ISUFormControlado(Of clrConstanteCalculo)

    ''' <summary>
    ''' Backing field for Controlador; it stays Nothing until the property is first read.
    ''' </summary>
    Private glfControlador As clrConstanteCalculo
    Public ReadOnly Property Controlador() As clrConstanteCalculo Implements SULibrary.ISUFormControlado(Of clrConstanteCalculo).Controlador
        Get
            ' Whichever handler reads Controlador first creates the controller, and every later
            ' read returns that same instance.
            If Me.glfControlador Is Nothing Then
                Me.glfControlador = CriaAssociaControlador()
            End If

            Return Me.glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Binds a new controller to this form and copies the control references into it, so the
    ''' controller can read and change the controls directly. A direct call to this function returns
    ''' a separate instance that is not stored in glfControlador.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrConstanteCalculo Implements SULibrary.ISUFormControlado(Of clrConstanteCalculo).CriaAssociaControlador
        Dim lclControlador As New clrConstanteCalculo(Me)
        With lclControlador
            .cmdCancelImporta = cmdCancelImporta
            .panImprime = panImprime
            .cmdConstanteCalculoAnterior = cmdConstanteCalculoAnterior
            .mskcdGrupoConstCalculo = mskcdGrupoConstCalculo
            .mskcdConstanteCalculo = mskcdConstanteCalculo
            .txtdsConstanteCalculo = txtdsConstanteCalculo
            .sbbButtonBar = sbbButtonBar
            .mskVlConstante = mskVlConstante
            .chkNegativo = chkNegativo
            .mskcdGrupoImp = mskcdGrupoImp
            .fraImprime = fraImprime
            .cmdPrimeiroConstanteCalculo = cmdPrimeiroConstanteCalculo
            .cmdProximoConstanteCalculo = cmdProximoConstanteCalculo
            .cmdUltimoConstanteCalculo = cmdUltimoConstanteCalculo
        End With
        Return lclControlador
    End Function


Private Sub cmdCancelImporta_Click() Handles cmdCancelImporta.Click
    Controlador.cmdCancelImporta_Click()
End Sub


Private Sub cmdConstanteCalculoAnterior_Click() Handles cmdConstanteCalculoAnterior.Click
    Controlador.cmdConstanteCalculoAnterior_Click()
End Sub
Private Sub mskcdConstanteCalculo_ButtonClick() Handles mskcdConstanteCalculo.ButtonClick
    Controlador.mskcdConstanteCalculo_ButtonClick()
End Sub


    Private Sub mskcdGrupoConstCalculo_ButtonClick() Handles mskcdGrupoConstCalculo.ButtonClick
        Controlador.mskcdGrupoConstCalculo_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub mskcdGrupoImp_ButtonClick() Handles mskcdGrupoImp.ButtonClick
	  Controlador.mskcdGrupoImp_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        ' Centres the panel on the form before the controller runs. For example, a form height of
        ' 600 and a panel height of 200 give Top = 200, and the same arithmetic applies
        ' horizontally.
        panImprime.Top = (Me.Height - panImprime.Height) / 2
        panImprime.Left = (Me.Width - panImprime.Width) / 2
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

Private Sub cmdPrimeiroConstanteCalculo_Click() Handles cmdPrimeiroConstanteCalculo.Click
    Controlador.cmdPrimeiroConstanteCalculo_Click()
End Sub

Private Sub cmdProximoConstanteCalculo_Click() Handles cmdProximoConstanteCalculo.Click
    Controlador.cmdProximoConstanteCalculo_Click()
End Sub


Private Sub cmdUltimoConstanteCalculo_Click() Handles cmdUltimoConstanteCalculo.Click
    Controlador.cmdUltimoConstanteCalculo_Click()
End Sub


''' <summary>
''' This method has no Handles clause, so it runs only when something calls it explicitly.
''' </summary>
Private Sub Form_Load()
    Controlador.Form_Load()
End Sub


Private Sub MskCdConstanteCalculo_Leave() Handles mskcdConstanteCalculo.Leave
    Controlador.MskCdConstanteCalculo_Leave()
End Sub

Private Sub mskcdGrupoConstCalculo_Leave() Handles mskcdGrupoConstCalculo.Leave
    Controlador.mskcdGrupoConstCalculo_Leave()
End Sub

''' <summary>
''' KeyCode and Shift are passed ByRef, so any change the controller makes to them is visible to the
''' code that raised the event.
''' </summary>
Private Sub mskVlConstante_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskVlConstante.KeyDown
    Controlador.mskVlConstante_KeyDown(KeyCode, Shift)
End Sub

Private Sub mskVlConstante_Leave() Handles mskVlConstante.Leave
    Controlador.mskVlConstante_Leave()
End Sub

Private Sub txtdsConstanteCalculo_Leave() Handles txtdsConstanteCalculo.Leave
    Controlador.txtdsConstanteCalculo_Leave()
End Sub

Private Sub btnImprimeFrame_Click() Handles btnImprimeFrame.Click
    Controlador.btnImprimeFrame_Click()
End Sub

     ''' <summary>
     ''' This is a second handler for mskcdGrupoConstCalculo.Leave, alongside the earlier one that
     ''' forwards to the controller.
     ''' </summary>
     Private Sub mskcdGrupoConstCalculo_Leave(sender As Object, e As System.EventArgs) Handles mskcdGrupoConstCalculo.Leave

    End Sub

    <System.Diagnostics.DebuggerNonUserCode> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Call InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

End Class

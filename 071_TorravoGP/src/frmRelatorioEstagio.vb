' Provides a report form that keeps no logic of its own. It hands its date fields, checkboxes,
' trgMovimento, warning panel, cancel button and button bar to one controller, and each event
' handler forwards to the controller method of the same name.
Imports SULibrary
Imports GP.DAO

Public Class frmRelatorioEstagio
    Inherits frmBase
    Implements ISUFormControlado(Of clrRelatorioEstagio)

    Private glfControlador As clrRelatorioEstagio

#Region " Propriedades do Formulário "
    ReadOnly Property Controlador As clrRelatorioEstagio Implements ISUFormControlado(Of clrRelatorioEstagio).Controlador
        Get
            ' The controller is built on first access, so the first event handler or property read
            ' creates it, and every later access reuses that same instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Function CriaAssociaControlador() As clrRelatorioEstagio Implements ISUFormControlado(Of clrRelatorioEstagio).CriaAssociaControlador
        ' The object initializer sets the control references only after the constructor runs, so
        ' the constructor cannot use them.
        Return New clrRelatorioEstagio(Me) With
            {
                .cmdCancelaProcesso = cmdCancelaProcesso,
                .pnlAviso = pnlAviso,
                .mskDtDe = mskDtDe,
                .mskdtAte = mskdtAte,
                .trgMovimento = trgMovimento,
                .sbbButtonBar = sbbButtonBar,
                .chkListagem = chkListagem,
                .chkExtrato = chkExtrato
            }
    End Function
#End Region

#Region " Objetos de Tela "

#Region " Objetos simples "
#End Region

#End Region

#Region " Chamada de objetos "
    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Controlador.cmdCancelaProcesso_Click()
    End Sub

    Private Sub mskdtAte_Leave() Handles mskdtAte.Leave
        Controlador.mskdtAte_Leave()
    End Sub

    Private Sub mskDtDe_Leave() Handles mskDtDe.Leave
        Controlador.mskDtDe_Leave()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' The event name is passed through unchanged, and the controller decides what it means.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Because Cancel is ByRef, a value the controller sets in it reaches this method's caller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub
#End Region

End Class

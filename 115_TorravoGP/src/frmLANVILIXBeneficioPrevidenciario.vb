' Hands each of this form's events to a clrLANVILIXBeneficioPrevidenciario controller: the load,
' the Exclui, Grava and Limpa events of sbbButtonBar, and the ButtonClick, RowDelete and RowInsert
' events of grid trgMotivoAfast. Every handler reaches the controller through Controlador.
' Controlador builds it on first use with CriaAssociaControlador and keeps it in glfControlador,
' so whichever event comes first creates it and all later events share it.
Option Explicit On

''' <summary>
''' Tabela de Benefícios Previdenciários
''' </summary>
Partial Public Class frmLANVILIXBeneficioPrevidenciario
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrLANVILIXBeneficioPrevidenciario)

    'Get é feito para realizar a CriaAssociaControlador de maneira generica (evitando erros de referencia nula)

    Dim glfControlador As clrLANVILIXBeneficioPrevidenciario 'Declara Objeto
    ''' <summary>
    ''' Returns the cached controller and creates it only on the first read, so no handler needs its
    ''' own setup call.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrLANVILIXBeneficioPrevidenciario Implements SULibrary.ISUFormControlado(Of clrLANVILIXBeneficioPrevidenciario).Controlador
        <System.Diagnostics.DebuggerStepThrough()>
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Passes the form itself to the constructor and sets the controller's trgMotivoAfast and
    ''' sbbButtonBar to this form's controls. Each call builds a new controller, and Controlador is
    ''' what caches it.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrLANVILIXBeneficioPrevidenciario Implements SULibrary.ISUFormControlado(Of clrLANVILIXBeneficioPrevidenciario).CriaAssociaControlador
        'Associar os controles usados no controlador
        Return New clrLANVILIXBeneficioPrevidenciario(Me) With {
         .trgMotivoAfast = trgMotivoAfast,
         .sbbButtonBar = sbbButtonBar
        }
    End Function

#Region "Código Específico deste formulário"

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

#End Region
#Region "Detalhe"
    Private Sub trgMotivoAfast_ButtonClick() Handles trgMotivoAfast.ButtonClick
        Controlador.trgMotivoAfast_ButtonClick()
    End Sub

    ''' <summary>
    ''' The grid's row index goes to the controller unchanged, and the controller decides what
    ''' removing that row means.
    ''' </summary>
    Private Sub trgMotivoAfast_RowDelete(Row As Integer) Handles trgMotivoAfast.RowDelete
        Controlador.trgMotivoAfast_RowDelete(Row)
    End Sub

    Private Sub trgMotivoAfast_RowInsert(Row As Integer) Handles trgMotivoAfast.RowInsert
        Controlador.trgMotivoAfast_RowInsert(Row)
    End Sub
#End Region
End Class

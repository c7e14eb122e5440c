' Code-behind for the parametrization form: each control event is forwarded to a controller object
' of type clrParametrizacaoSiscaa, which holds the logic and works on the form's controls
' directly. The controller is created on first use and is handed the button bar, the masked
' inputs, the tab strip and both grids when it is built. The only logic kept here is in the two
' grid ColumnChange handlers, which set each grid's help context by column.
Imports GP.Dominio
Imports SULibrary
Imports GP.Comum
Imports VBLibrary
Imports VBLibrary.VB6Console
Imports VBLibrary.Events
Imports SUControls

Partial Public Class frmParametrizacaoSiscaa
    Implements ISUFormControlado(Of clrParametrizacaoSiscaa)

    ''' <summary>
    ''' Cached controller; stays Nothing until the Controlador property is first read.
    ''' </summary>
    Private glfControlador As clrParametrizacaoSiscaa

    ''' <summary>
    ''' Every handler goes through this property, so whichever event fires first creates the
    ''' controller, and all later events share that one instance.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrParametrizacaoSiscaa Implements ISUFormControlado(Of clrParametrizacaoSiscaa).Controlador

        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get

    End Property

    ''' <summary>
    ''' Each call returns a new controller bound to this form, with its control properties pointing
    ''' at the form's own controls; only the Controlador property stores the result, so a direct
    ''' call gives a separate, uncached instance.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrParametrizacaoSiscaa Implements ISUFormControlado(Of clrParametrizacaoSiscaa).CriaAssociaControlador

        Return New clrParametrizacaoSiscaa(Me) With
        {
            .sbbButtonBar = sbbButtonBar,
            .mskcdSituacaoContrato = mskcdSituacaoContrato,
            .mskResponsavelInformacao = mskResponsavelInformacao,
            .picTabs = picTabs,
            .mskResponsavelGeracao = mskResponsavelGeracao,
            .TgrComplPensao = TgrComplPensao,
            .tgrComplAposentadoria = tgrComplAposentadoria
        }

    End Function

    ''' <summary>
    ''' No Handles clause here; Cancel and UnloadMode are passed ByRef, so any value the controller
    ''' writes to Cancel comes back to the caller.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Controlador.Form_QueryUnload(Cancel, UnloadMode)

    End Sub

    Private Sub mskcdSituacaoContrato_ButtonClick() Handles mskcdSituacaoContrato.ButtonClick
        Controlador.mskcdSituacaoContrato_ButtonClick()

    End Sub

    Private Sub mskcdSituacaoContrato_Leave() Handles mskcdSituacaoContrato.Leave
        Controlador.mskcdSituacaoContrato_Leave()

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

    ''' <summary>
    ''' Like Form_QueryUnload, this has no Handles clause and just forwards to the controller.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()

    End Sub

    ''' <summary>
    ''' PreviousTab is ByRef, so the controller's changes to it reach the caller.
    ''' </summary>
    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click
        Controlador.picTabs_Click(PreviousTab)

    End Sub

    Private Sub TgrComplAposentadoria_CellChange() Handles tgrComplAposentadoria.CellChange
        Controlador.TgrComplAposentadoria_CellChange()

    End Sub

    Private Sub TgrComplAposentadoria_Click() Handles tgrComplAposentadoria.Click
        Controlador.TgrComplAposentadoria_Click()

    End Sub

    Private Sub TgrComplAposentadoria_ButtonClick() Handles tgrComplAposentadoria.ButtonClick
        Controlador.TgrComplAposentadoria_ButtonClick()

    End Sub

    Private Sub TgrComplAposentadoria_ColumnChange() Handles tgrComplAposentadoria.ColumnChange
        Try

            ' Column 1 sets a specific help context and column 2 resets it to 0; for any other
            ' column the previous value stays, e.g. moving from column 1 to column 3 keeps 400105.
            Select Case tgrComplAposentadoria.ColumnIndex

                Case 1
                    tgrComplAposentadoria.HelpContextID = 400105

                Case 2
                    tgrComplAposentadoria.HelpContextID = 0

            End Select

        Catch ex As Exception

            ' Errors go to supTrataErro with the VB Err object, not the caught exception.
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub TgrComplAposentadoria_Enter() Handles tgrComplAposentadoria.Enter
        Controlador.TgrComplAposentadoria_Enter()

    End Sub

    ''' <summary>
    ''' The row index is passed to the controller unchanged; the same holds for every RowInsert and
    ''' RowDelete handler.
    ''' </summary>
    Private Sub TgrComplAposentadoria_RowInsert(ByVal Row As Integer) Handles tgrComplAposentadoria.RowInsert
        Controlador.TgrComplAposentadoria_RowInsert(Row)

    End Sub

    Private Sub TgrComplAposentadoria_RowDelete(ByVal Row As Integer) Handles tgrComplAposentadoria.RowDelete
        Controlador.TgrComplAposentadoria_RowDelete(Row)

    End Sub

    Private Sub TgrComplPensao_CellChange() Handles TgrComplPensao.CellChange
        Controlador.TgrComplPensao_CellChange()

    End Sub

    Private Sub TgrComplPensao_Click() Handles TgrComplPensao.Click
        Controlador.TgrComplPensao_Click()

    End Sub

    Private Sub TgrComplPensao_ButtonClick() Handles TgrComplPensao.ButtonClick
        Controlador.TgrComplPensao_ButtonClick()

    End Sub

    Private Sub TgrComplPensao_ColumnChange() Handles TgrComplPensao.ColumnChange
        Try

            ' Same column pattern as the retirement grid, but column 1 uses its own help context
            ' value for this grid.
            Select Case TgrComplPensao.ColumnIndex

                Case 1
                    TgrComplPensao.HelpContextID = 400104

                Case 2
                    TgrComplPensao.HelpContextID = 0

            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub TgrComplPensao_Enter() Handles TgrComplPensao.Enter
        Controlador.TgrComplPensao_Enter()

    End Sub

    Private Sub TgrComplPensao_RowInsert(ByVal Row As Integer) Handles TgrComplPensao.RowInsert
        Controlador.TgrComplPensao_RowInsert(Row)

    End Sub

    Private Sub TgrComplPensao_RowDelete(ByVal Row As Integer) Handles TgrComplPensao.RowDelete
        Controlador.TgrComplPensao_RowDelete(Row)

    End Sub

    ''' <summary>
    ''' NextTab and Cancel are ByRef, so the controller can redirect the switch to another tab or
    ''' set Cancel to stop it.
    ''' </summary>
    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing
        Controlador.picTabs_Changing(NextTab, Cancel)

    End Sub

End Class

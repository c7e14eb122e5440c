Imports SULibrary
Imports VBLibrary
Imports SUControls

' The calendar buttons of the birth and cycle dates, which no piece held: as the event dates'
' buttons (mskdtEventoDe/Ate_ButtonClick), the calendar opens on the field's date and the date
' chosen goes to the field.
Partial Public Class clrImprimeEvento

    Public Sub mskDtNasctoDe_ButtonClick()
        AbreCalendario(mskDtNasctoDe)
    End Sub

    Public Sub mskDtNasctoAte_ButtonClick()
        AbreCalendario(mskDtNasctoAte)
    End Sub

    Public Sub mskdtCicloDe_ButtonClick()
        AbreCalendario(mskdtCicloDe)
    End Sub

    Public Sub mskdtCicloAte_ButtonClick()
        AbreCalendario(mskdtCicloAte)
    End Sub

    Private Sub AbreCalendario(ByVal parCampo As ISUMask)
        Try
            glbdtCalendario = parCampo.Text
            If supAmbienteDesktop() Then
                glbTopCalendario = CObj(MyBase.Form).Top + CObj(parCampo).Top + 3300
                glbLeftCalendario = CObj(MyBase.Form).Left + CObj(parCampo).Left + 6000
            End If
            GPForms.frmCalendario.Show(1, Nothing)

            If VB6Methods.IsDate6(glbdtCalendario) Then
                parCampo.Text = glbdtCalendario
            End If
            Call supVoltaCampo(parCampo)
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

End Class

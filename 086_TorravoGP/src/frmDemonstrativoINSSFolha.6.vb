' Lets the user pick a bank and an agency through lookup dialogs and dispatches the button bar's
' "Seleciona" event to cmdSeleciona_Click. Each lookup fills shared global settings, opens the
' query, then copies the chosen code from glbItemSelect into the field.
Imports GP
Imports VBLibrary
Imports GP.Comum
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Class frmDemonstrativoINSSFolha
    Inherits frmBase

#Region "Eventos do Form"

    ' Evento do botao da barra
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try
            ' Only the "Seleciona" event name is handled; any other event string is ignored.
            Select Case parEvento

                Case "Seleciona"
                    Call cmdSeleciona_Click()

            End Select

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    Private Sub msknrAgencia_ButtonClick() Handles msknrAgencia.ButtonClick

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' These globals configure supConsultaTabela, so they must all be set before it is
            ' called.
            glbTituloConsulta = "Agência Bancária"
            glbNomeTabela = "Agencia"
            glbCampo = "[nrAgencia][nmAgencia]"
            glbNomeColunas = "[Código] [Nome da Agência]"
            glbRetorno = "nrAgencia"

            ' Agencies are limited to the bank typed in msknrBanco; Val turns non-numeric text
            ' into 0.
            glbSQL = "SELECT nrAgencia, nmAgencia FROM Agencia WHERE nrBanco = " & Val(msknrBanco.Text)

            'Verifica a Plataforma
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            supConsultaTabela("", Nothing)
            supVoltaCampo(msknrAgencia)

            ' An empty selection means nothing was picked, so the field keeps its value.
            If glbItemSelect <> "" Then
                msknrAgencia.Text = glbItemSelect
                ' Sending TAB moves focus to the next field after a pick.
                modRotinas.SendKeys("{TAB}", False)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub msknrBanco_ButtonClick() Handles msknrBanco.ButtonClick

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ConsultaTabela("Banco", "")
            supVoltaCampo(msknrBanco)

            If glbItemSelect <> "" Then
                msknrBanco.Text = glbItemSelect
                modRotinas.SendKeys("{TAB}", False)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

End Class

' When per-branch issuing is checked, fills shared globals that describe a lookup over the Filial
' table, chooses the connection by platform, opens the lookup and copies the chosen code into the
' branch field.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrEmissaoGps
    Inherits SUControlador

    Public Sub MskCdFilial_ButtonClick()
        Try
            VB6Methods.DoEvents6()
            If chkEmitirPorFilial.Value = 0 Then Exit Sub
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbTituloConsulta = "Filial"
            glbNomeTabela = "Filial"
            glbCampo = "[Cdfilial][NmFilial]"
            glbNomeColunas = "[Código] [Nome]"
            glbRetorno = "CdFilial"
            glbSQL = "Select * from Filial order by NmFilial"
            ' Platform 1 uses the company database name with an empty connect string; any other
            ' value uses the ODBC connect string.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If
            ' The lookup reads the globals set above and returns the selection in glbItemSelect.
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                Me.MskCdFilial.Text = glbItemSelect
                ' Cleared so a later lookup does not reuse this selection.
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If
            supVoltaCampo(Me.MskCdFilial)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class

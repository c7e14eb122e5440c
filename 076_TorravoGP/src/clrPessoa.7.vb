' Partial form controller for a person record. The print handler puts the screen into print mode
' by showing the print panel and locking the tabs, photo lookup and toolbar. The clear handler
' returns the form to an empty, new-record state on the first tab. The lookup returns the
' description text of an eSocial_CampoItem row by its ID.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBRUN = VBLibrary.VBRUN
Imports VB6 = VBLibrary.VB6Methods
Imports VBLibrary

Imports System.Text
Imports SULibrary


Partial Public Class clrPessoa
    Inherits SUControlador


    '--------------------------------------------------------------------------------------------------------------------------------
    Public Sub sbbButtonBar_Imprime()
        '--------------------------------------------------------------------------------------------------------------------------------

        Try
            ' The print panel is shown and the tabs hidden, so only the print options stay usable.
            picImpressao.Enabled = True
            picImpressao.Visible = True


            picTabs.Visible = False
            CmdConsultaFoto.Enabled = False

            ' The four named buttons are disabled and then the whole bar, so no save, delete,
            ' print or clear can start meanwhile.
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            sbbButtonBar.Buttons("Imprime").Enabled = False
            sbbButtonBar.Buttons("Limpa").Enabled = False
            sbbButtonBar.Enabled = False

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    '------------------------------------------------------------------------------------------------
    Public Sub cmdL_Click()
        '------------------------------------------------------------------------------------------------
        Try
            ' Index 2 selects the tab for this button; clearing goes back to index 0.
            Call TrocaTab(picTabs, 2)

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub
    '--------------------------------------------------------------------------------------------------------------------------------
    Public Sub sbbButtonBar_Limpa()
        '--------------------------------------------------------------------------------------------------------------------------------
        sbbButtonBar.Buttons("Exclui").Enabled = False
        txtnmPessoa.Enabled = True
        Call limpa_form()
        Call TrocaTab(picTabs, 0)
        ' Errors from here on are skipped so the remaining resets still run.
        On Error Resume Next
        Form.Tag = ""
        If supAmbienteDesktop() Then
            CObj(imgFuncionario).Picture = CObj(ImagemVulto).Picture
        End If

        ' Zero means no person is loaded.
        loccdPessoa = 0
        txtnmPessoaAbreviado.Enabled = False '#369321
        Call supVoltaCampo(txtnmPessoa)
        VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub


    Public Function ObterDescricaoTpEstrangeiro(ByVal parID As Integer) As String

        Try
            Dim strSelect As New StringBuilder
            Dim rs As DAORecordset
            Dim resultado As String = String.Empty

            strSelect.AppendLine("SELECT DS_ITEM FROM eSocial_CampoItem ")
            ' The ID fills the quoted placeholder, so 5 gives WHERE ID = '5'.
            strSelect.AppendLine("  WHERE ID =  '{0}' ")

            If Not supCreateRecordset(
            String.Format(strSelect.ToString, parID),
            enuTipoCursor.snpSnapshot,
            glbDataBaseEmpresa, glbDataBaseODBC, enuTipoLock.snpLockReadOnly,
            glbPlataforma, rs) Then

                ' An empty string is returned when the recordset cannot be opened.
                Return resultado
            End If

            ' With no matching row the result stays empty; otherwise the first row's DS_ITEM is
            ' used.
            If rs.RecordCount <> 0 Then
                resultado = rs("DS_ITEM").Value
            End If

            Return resultado

        Catch ex As Exception
            ' Any failure is rethrown with the original error kept as the inner exception.
            Throw New Exception("Erro ao buscar tipo estrangeiro", ex)
        End Try

    End Function
End Class

' Handles the print and clear buttons of a credit-blocking form controller. Print either runs the
' OK action directly or opens a centered print panel while locking the rest of the form. Clear
' resets the form, closes the open data snapshot and empties the grid.
Imports VB = Microsoft.VisualBasic
Imports SUTRI=SUTRILibrary.SUTRIlib
Imports System.Xml.XPath
Imports SULibrary.ModSULIB
Imports GP.Comum
Imports SUControls
Imports System.Data.SqlClient


Partial Public Class clrBloqueiaCredito
    Inherits SULibrary.SUControlador

#Region "Nassi-Shneiderman"
    Sub sbbButtonBar_Imprime()

        'se a opção de busca por matricula foi selecionada
        Try

            ' With the registration-number option selected, printing goes straight through
            ' cmdOK_Click and the print panel is never shown.
            If optMatricula.Value = True Then
                cmdOK_Click()
            Else
                If supAmbienteDesktop() Then

                    ' Centering happens only on desktop; a 600-high form with a 200-high panel
                    ' gives Top = 200.
                    pnlImprime.Top = (Me.Form.Height - pnlImprime.Height) / 2
                    pnlImprime.Left = (Me.Form.Width - pnlImprime.Width) / 2

                End If

                pnlImprime.Visible = True

                ' Disabling these frames and grids keeps input inside the print panel while it is
                ' open.
                fraInformar.Enabled = False
                fraGera.Enabled = False

                fraDados.Enabled = False

                trgMovimento.Enabled = False
                trgDataControl.Enabled = False

                ' ReDim drops any earlier contents, leaving a fresh 3 by 1 array.
                ReDim locVerbas(2, 0)

                Call supVoltaCampo(chkImprimeBloqueado_000)


            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Sub sbbButtonBar_Limpa()
        Call Limpa_form()
        ' From here on, errors are ignored, so the grid reset still runs if closing the snapshot
        ' fails.
        On Error Resume Next

        If snpDataControl IsNot Nothing Then
            snpDataControl.Close
            snpDataControl = Nothing
        End If

        ' The row index is reset before clearing only when the grid has rows.
        If Me.trgDataControl.rows > 0 Then
            Me.trgDataControl.rowIndex = 0
        End If

        Me.trgDataControl.Clear
        Me.trgDataControl.Refresh(0)

        LocNomeTabela2 = ""

    End Sub

#End Region

End Class

' Looks up HistoricoDocumentos by the date, document type, unit code and legal-basis values typed
' into the form's masked fields and, when a match is found, disables creation and opens the stored
' document.
Imports GARMETIX.Financeira.CP.Aplicacao
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Dominio

Partial Public Class frmSelecao
    Inherits SUForm

#Region "Declarações"

#End Region

#Region "Consultar"
    Private Sub cmdConsultar_Click() Handles cmdConsultar.Click
        Dim loc_Rst As DAORecordset
        Try
            ' Val turns blank or non-numeric text into 0, so empty code fields match rows with
            ' code 0; a failed query exits silently.
            If Not supConsultaSQL("SELECT * FROM HistoricoDocumentos" &
                                    " WHERE dtReferencia =  " & funSQLAjustaData_SQLSemConversao(mskdtReferencia.Text) &
                                    " AND cdTipoDocumento = " & Val(mskCdTipoDocto.Text) &
                                    " AND cdUnidadeGestora = " & Val(mskcdUG.Text) &
                                    " AND cdFundamentoLegal = " & funSQLAjustaString_SQLSemConversao(msknrFundamentoLegal.Text), 512, glbDataBasePAODBC, loc_Rst) Then Exit Sub

            ' Only the first returned row is used, and only if its type column is not null.
            If loc_Rst.EOF = False AndAlso VB6VariantMethods.IsNull6(loc_Rst("cdTipoDocumento").Value) = False Then
                cmdCriar.Enabled = False

                ' When an earlier output file exists and differs from the shown path, it is copied
                ' there before the document opens.
                If locnmArquivoSaida <> "" And locnmArquivoSaida <> txtCaminhoDocumento.Text Then subCopiaArquivoSemMSG(locnmArquivoSaida, txtCaminhoDocumento.Text)
                subConsultarDocumento(Me, loc_Rst("dsDocumento"), CStr(loc_Rst("dsExtensaoArquivo").Value), CBool(loc_Rst("dsCompactado").Value))
            End If
            loc_Rst.Close()

            cmdConsultar.Enabled = True
        Catch ex As Exception
            ' Any exception is shown as a translated critical message.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

#End Region

End Class

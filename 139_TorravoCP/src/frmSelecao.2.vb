' Declares the selection form's controls as public fields and two lookups that query the
' glbDataBasePAODBC database for legal-basis data. funProcuracdFundamentoLegal takes its keys from
' three mask controls on the form: document type, reference date and unit code. Those controls
' must hold the intended values before it is called. funProcuradsFundamentoLegal takes its keys as
' parameters instead and returns a description for one legal-basis number and type, optionally
' limited to one unit. Both build query text, pass it to supValorSQL and convert the outcome with
' CStr.
Imports SULibrary

Partial Public Class frmSelecao
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Declaring the controls WithEvents lets handlers bind to them through Handles clauses, and
    ''' making them Public lets code outside the form read and set them.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskdtReferencia As SUControls.SUMask
    Public WithEvents dlgSelecionar As SUControls.SUCommonDialog
    Public WithEvents mskCdTipoDocto As SUControls.SUMask
    Public WithEvents txtConsulta As SUControls.SUMask
    Public WithEvents SSTabSelecao As SUControls.SUSSTab
    Public WithEvents SSTabSelecao_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents SSPanPagina0 As SUControls.SUPictureBox
    Public WithEvents fraPPA As SUControls.SUFrame
    Public WithEvents trgResumo As SUControls.SUGrid
    Public WithEvents lblDespesasTotais As SUControls.SULabel
    Public WithEvents lblReceitasTotais As SUControls.SULabel
    Public WithEvents lblTotais As SUControls.SULabel
    Public WithEvents fraSelecaoPPA As SUControls.SUFrame
    Public WithEvents mskCdChavePrimaria As SUControls.SUMask
    Public WithEvents lblPPA As SUControls.SULabel
    Public WithEvents fraPosicaoDados As SUControls.SUFrame
    Public WithEvents fraDadosVersao As SUControls.SUFrame
    Public WithEvents mskNrVersao As SUControls.SUMask
    Public WithEvents lblStatus As SUControls.SULabel
    Public WithEvents CommonDialog1 As SUControls.SUCommonDialog
    Public WithEvents SSTabSelecao_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents SSPanPagina1 As SUControls.SUPictureBox
    Public WithEvents fraLOA As SUControls.SUFrame
    Public WithEvents lblAno As SUControls.SULabel
    Public WithEvents lblAnoOrcamento As SUControls.SULabel
    Public WithEvents lblDsReceita As SUControls.SULabel
    Public WithEvents lblDsDespesa As SUControls.SULabel
    Public WithEvents lblPrevisto As SUControls.SULabel
    Public WithEvents lblOrcado As SUControls.SULabel
    Public WithEvents cboIdFundamentoLegal As SUControls.SUComboBox
    Public WithEvents msknrFundamentoLegal As SUControls.SUMask
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents lbldsFundamentoLegal As SUControls.SULabel
    Public WithEvents lblIdFundamentoLegal As SUControls.SULabel
    Public WithEvents SSTabSelecao_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents fraDocumentos As SUControls.SUFrameNoBorder
    Public WithEvents cmdSelecionar As SUControls.SUCommandButton
    Public WithEvents cmdAlterar As SUControls.SUCommandButton
    Public WithEvents cmdCriar As SUControls.SUCommandButton
    Public WithEvents cmdConsultar As SUControls.SUCommandButton
    Public WithEvents fraRedacoes As SUControls.SUFrame
    Public WithEvents tgrDocumentos As SUControls.SUGrid
    Public WithEvents txtCaminhoDocumento As SUControls.SUMask

    Public Function funProcuracdFundamentoLegal() As String
        ' Val turns non-numeric mask text into 0 instead of failing, so an empty mask queries for
        ' code 0, while "12abc" becomes 12.
        funProcuracdFundamentoLegal = CStr(supValorSQL("select cdFundamentoLegal " & _
                                                       "  from HistoricoDocumentos " & _
                                                       " where cdTipoDocumento = " & Val(mskCdTipoDocto.Text) & _
                                                       "   and dtReferencia = " & funSQLAjustaData_SQLSemConversao(mskdtReferencia.Text) & _
                                                       "   and cdUnidadeGestora = " & Val(mskcdUG.Text), 512, glbDataBasePAODBC, "cdFundamentoLegal", ""))
    End Function

    Public Function funProcuradsFundamentoLegal(ByVal codFL As String, ByVal idFL As Short, ByVal codUG As Short) As String
        Dim strSQL As String = "SELECT DESCRICAO FROM FUNDAMENTO_LEGAL "
        ' The legal-basis number is text, so it goes through funSQLAjustaString_SQLSemConversao
        ' before concatenation. idFL is inserted as a bare number.
        strSQL &= " WHERE NR_FUNDAMENTO_LEGAL = " & funSQLAjustaString_SQLSemConversao(codFL)
        strSQL &= "   AND idFundamentoLegal = " & CStr(idFL)
        ' A codUG of 9999 adds no unit filter, so rows from every CD_UNIDADE_GESTORA can match.
        ' Any other value, such as 15, appends "AND CD_UNIDADE_GESTORA = 15".
        If codUG <> 9999 Then
            strSQL &= " AND CD_UNIDADE_GESTORA = " & Val(codUG)
        End If
        ' The column name DESCRICAO is handed to supValorSQL alongside the query, matching the
        ' single column selected above.
        Return CStr(supValorSQL(strSQL, 512, glbDataBasePAODBC, "DESCRICAO", ""))
    End Function

End Class

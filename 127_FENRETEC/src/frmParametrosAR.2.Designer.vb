Partial Class frmParametrosAR
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents Grava As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Limpa As System.Windows.Forms.ToolStripButton
    Friend WithEvents tabParametros As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Private WithEvents btnFiltrarTipoUtilizImovel As System.Windows.Forms.Button
    Friend WithEvents lblDescTipoUtilizImovel As System.Windows.Forms.Label
    Friend WithEvents mskTipoUtilizImovel As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lblTipoUtilizImovel As System.Windows.Forms.Label
    Friend WithEvents FileSystemWatcher1 As System.IO.FileSystemWatcher
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Private WithEvents btnFiltrarTipoImovel As System.Windows.Forms.Button
    Friend WithEvents lblDescTipoImovel As System.Windows.Forms.Label
    Friend WithEvents mskTipoImovel As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lblTipoImovel As System.Windows.Forms.Label
    Private WithEvents btnFiltrarTipoCondicaoContribuinte As System.Windows.Forms.Button
    Friend WithEvents lblDescTipoCondicaoContribuinte As System.Windows.Forms.Label
    Friend WithEvents mskTipoCondicaoContribuinte As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lblTipoCondicaoContribuinte As System.Windows.Forms.Label
    Friend WithEvents mskUGMunicipio As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lblUGMunicipio As System.Windows.Forms.Label
    Friend WithEvents dgvTipoUtilizacaoImovel As System.Windows.Forms.DataGridView
    Friend WithEvents gbLogin As System.Windows.Forms.GroupBox
    Friend WithEvents lblSenha As System.Windows.Forms.Label
    Friend WithEvents lblUsuario As System.Windows.Forms.Label
    Friend WithEvents mskSenha As System.Windows.Forms.MaskedTextBox
    Friend WithEvents mskUsuario As System.Windows.Forms.MaskedTextBox
    Friend WithEvents gbCampoBoletim As System.Windows.Forms.GroupBox
    Friend WithEvents mskAreaTerritTot As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lblDescAreaTerritTot As System.Windows.Forms.Label
    Private WithEvents btnFiltrarAreaEdif As System.Windows.Forms.Button
    Private WithEvents btnFiltrarAreaTerritTotal As System.Windows.Forms.Button
    Friend WithEvents lblAreaEdificada As System.Windows.Forms.Label
    Friend WithEvents lblAreaTerritTotal As System.Windows.Forms.Label
    Friend WithEvents lblDescAreaEdif As System.Windows.Forms.Label
    Friend WithEvents mskAreaEdif As System.Windows.Forms.MaskedTextBox
    Friend WithEvents dgvTipoImovel As System.Windows.Forms.DataGridView
    Friend WithEvents dgvTipoCondicaoContribuinte As System.Windows.Forms.DataGridView
    Friend WithEvents mskFracaoIdeal As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lblDescFracaoIdeal As System.Windows.Forms.Label
End Class

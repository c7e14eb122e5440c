Imports SUControls
Imports VBLibrary


Partial Class frmConfiguraGrupoRelatorio
	Inherits SUForm

	Public WithEvents chkSaidaCriptografada As SUControls.SUCheckBox
	Public WithEvents fraSaidaCriptografada As SUControls.SUFrame
	Public WithEvents optSaidaCriptografada_001 As SUControls.SUOptionButton
	Public WithEvents optSaidaCriptografada_000 As SUControls.SUOptionButton
	Public WithEvents chkImpressaoMargens As SUControls.SUCheckBox
	Public WithEvents fraImpressaoMargens As SUControls.SUFrame
	Public WithEvents msknrMargemSuperior As SUControls.SUMask
	Public WithEvents msknrMargemEsquerda As SUControls.SUMask
	Public WithEvents lblMargem_000 As SUControls.SULabel
	Public WithEvents lblMargem_001 As SUControls.SULabel
	Public WithEvents lblMargem_002 As SUControls.SULabel
	Public WithEvents lblMargem_003 As SUControls.SULabel
	Public WithEvents chkSaidaPadrao As SUControls.SUCheckBox
	Public WithEvents chkComentarioFinal As SUControls.SUCheckBox
	Public WithEvents chkImpressaoRodape As SUControls.SUCheckBox
	Public WithEvents chkFonteRelatorio As SUControls.SUCheckBox
	Public WithEvents cmdTodos As SUControls.SUCommandButton
	Public WithEvents lstGrupoRelatorio As SUControls.SUListBox
	Public WithEvents ConfPrn As SUControls.SUCommonDialog
	Public WithEvents List1 As SUControls.SUListBox
	Public WithEvents fraSaidaPadrao As SUControls.SUFrame
	Public WithEvents mskNrLinhasPagina As SUControls.SUMask
	Public WithEvents optSaidaPadrao_000 As SUControls.SUOptionButton
	Public WithEvents optSaidaPadrao_001 As SUControls.SUOptionButton
	Public WithEvents Label5 As SUControls.SULabel
	Public WithEvents fraComentarioFinal As SUControls.SUFrame
	Public WithEvents txtdsComentario1 As SUControls.SUMask
	Public WithEvents txtdsComentario2 As SUControls.SUMask
	Public WithEvents txtdsComentario3 As SUControls.SUMask
	Public WithEvents msknrSaltoLinhas As SUControls.SUMask
	Public WithEvents Label6 As SUControls.SULabel
	Public WithEvents Label3 As SUControls.SULabel
	Public WithEvents fraImpressaoRodape As SUControls.SUFrame
	Public WithEvents optRodape_000 As SUControls.SUOptionButton
	Public WithEvents optRodape_001 As SUControls.SUOptionButton
	Public WithEvents fraFonteRelatorio As SUControls.SUFrame
	Public WithEvents txtdsFonte As SUControls.SUMask
	Public WithEvents MskTamFonDados As SUControls.SUMask
	Public WithEvents Label4 As SUControls.SULabel
	Public WithEvents Label1 As SUControls.SULabel
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
	Public WithEvents Label2 As SUControls.SULabel
End Class

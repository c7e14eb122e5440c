Partial Class frmTransferenciaEmpresa
	Inherits Torravo.GP.frmBase

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
        Dim gdhTRGLOTACAO_Line0 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim gdhTRGLOTACAO_Col0 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTRGLOTACAO_VListItem0 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTRGLOTACAO_VListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTRGLOTACAO_VListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTRGLOTACAO_Col1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTRGLOTACAO_Col2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTRGLOTACAO_VListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTRGLOTACAO_Col3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTRGLOTACAO_Col4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTRGLOTACAO_VListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTRGLOTACAO_Col5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgFilial_Line0 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim gdhTrgFilial_Col0 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgFilial_VListItem0 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgFilial_VListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgFilial_VListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgFilial_Col1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgFilial_Col2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgFilial_VListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgFilial_VListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgFilial_Col3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgFilial_Col4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgFilial_VListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgFilial_Col5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgFilial_Col6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgFilial_VListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgFilial_Col7 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgMatricula_Line0 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim gdhTrgMatricula_Col0 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgMatricula_VListItem0 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgMatricula_VListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgMatricula_VListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgMatricula_Col1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgMatricula_VListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgMatricula_VListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgMatricula_Col2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgMatricula_Col3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgMatricula_Col4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgMatricula_Col5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgMatricula_VListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgMatricula_VListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgMatricula_Col6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgMatricula_VListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgMatricula_VListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgMatricula_Col7 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgMatricula_Col8 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgMatricula_VListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgMatricula_VListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgMatricula_Col9 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgMatricula_Col10 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgLinhaTrans_Line0 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim gdhTrgLinhaTrans_Col0 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgLinhaTrans_VListItem0 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgLinhaTrans_VListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgLinhaTrans_VListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgLinhaTrans_Col1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgLinhaTrans_VListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgLinhaTrans_VListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgLinhaTrans_Col2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgLinhaTrans_VListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgLinhaTrans_Col3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgLinhaTrans_VListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgLinhaTrans_VListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgLinhaTrans_Col4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgLinhaTrans_VListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgLinhaTrans_VListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgLinhaTrans_Col5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgLinhaTrans_VListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgPeriodo_Line0 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim gdhTrgPeriodo_Col0 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgPeriodo_VListItem0 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgPeriodo_VListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgPeriodo_VListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgPeriodo_Col1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgPeriodo_VListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgPeriodo_VListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgPeriodo_VListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgPeriodo_Col2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgPeriodo_VListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgPeriodo_VListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgPeriodo_Col3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgPeriodo_VListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgPeriodo_VListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgPeriodo_Col4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgPeriodo_VListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgPeriodo_Col5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgPeriodo_VListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgPeriodo_VListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgPeriodo_Col6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgPeriodo_VListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgPeriodo_VListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgPeriodo_Col7 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgPeriodo_VListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgPeriodo_VListItem16 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgPeriodo_Col8 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgPeriodo_VListItem17 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgPeriodo_VListItem18 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgPeriodo_Col9 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgPeriodo_VListItem19 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgFaixa_Line0 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim gdhTrgFaixa_Col0 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgFaixa_VListItem0 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgFaixa_VListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgFaixa_Col1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgFaixa_Col2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgFaixa_VListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgFaixa_Col3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgFaixa_VListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgFaixa_Col4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgFaixa_VListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgFaixa_Col5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgFaixa_VListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgFaixa_Col6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgFaixa_Col7 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgFaixa_VListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgFaixa_VListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgFaixa_Col8 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgFaixa_Col9 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgFaixa_VListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgFaixa_VListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgFaixa_Col10 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgFaixa_VListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgFaixa_VListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgFaixa_Col11 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgFaixa_VListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgFaixa_VListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgFaixa_Col12 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgFaixa_VListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgFaixa_VListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgFaixa_Col13 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgCorr1_Line0 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim gdhTrgCorr1_Col0 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgCorr1_VListItem0 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgCorr1_VListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgCorr1_VListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgCorr1_Col1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgCorr1_VListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgCorr1_VListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgCorr1_Col2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgCorr1_VListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgCorr1_VListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgCorr1_Col3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgCorr1_VListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgCorr1_VListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgCorr1_Col4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgCorr1_Col5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgCorr1_VListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgCorr1_VListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgCorr1_Col6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgCorr1_VListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgCorr1_VListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgCorr1_Col7 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgCorr1_VListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgCorr1_VListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgCorr1_Col8 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgCorr1_VListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgCorr1_VListItem16 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgCorr1_Col9 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgCorr_Line0 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim gdhTrgCorr_Col0 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgCorr_VListItem0 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgCorr_VListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgCorr_VListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgCorr_Col1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgCorr_Col2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim gdhTrgCorr_VListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgCorr_VListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim gdhTrgCorr_Col3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim sbbButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbButtonBarButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTransferenciaEmpresa))
        Dim sbbButtonBarButton9 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbButtonBarButton10 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.cmdCancela = New SUControls.SUCommandButton
        Me.pnlaviso1 = New SUControls.SUSSPanel
        Me.pnlAviso = New SUControls.SUSSPanel
        Me.picTabs = New SUControls.SUTab
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage
        Me.picOpcao = New SUControls.SUPictureBox
        Me.frameInicioValidade = New SUControls.SUFrame
        Me.chkAssumirTranferenciaSalario = New SUControls.SUCheckBox
        Me.chkAssumirTranferenciaFaixa = New SUControls.SUCheckBox
        Me.chkAssumirTranferenciaNivel = New SUControls.SUCheckBox
        Me.chkAssumirTranferenciaCargo = New SUControls.SUCheckBox
        Me.Frame3D5 = New SUControls.SUFrame
        Me.chkEmitir = New SUControls.SUCheckBox
        Me.Frame3D4 = New SUControls.SUFrame
        Me.MskCdTipoDesligamento = New SUControls.SUMask
        Me.MskCdTipoAdmissao = New SUControls.SUMask
        Me.Frame3D3 = New SUControls.SUFrame
        Me.txtCdMatriculaIni = New SUControls.SUMask
        Me.mskcdEmpresa = New SUControls.SUMask
        Me.Frame3D1 = New SUControls.SUFrame
        Me.OptAjuste = New SUControls.SUOptionButton
        Me.OptLegal = New SUControls.SUOptionButton
        Me.chkVolta = New SUControls.SUCheckBox
        Me.Frame3D2 = New SUControls.SUFrame
        Me.OptAtualizar = New SUControls.SUOptionButton
        Me.OptSimular = New SUControls.SUOptionButton
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage
        Me.PicSelecao = New SUControls.SUPictureBox
        Me.trgLotacao = New SUControls.SUGrid
        Me.TrgFilial = New SUControls.SUGrid
        Me.TrgMatricula = New SUControls.SUGrid
        Me.FraDestino = New SUControls.SUFrame
        Me.FraOrigem = New SUControls.SUFrame
        Me.FraSelecao = New SUControls.SUFrame
        Me.optLotacao = New SUControls.SUOptionButton
        Me.OptFilial = New SUControls.SUOptionButton
        Me.OptMatricula = New SUControls.SUOptionButton
        Me.OptGeral = New SUControls.SUOptionButton
        Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage
        Me.PicCorrespondencia = New SUControls.SUPictureBox
        Me.chkcarrega = New SUControls.SUCheckBox
        Me.chkGravaFiltro = New SUControls.SUCheckBox
        Me.trgLinhaTrans = New SUControls.SUGrid
        Me.trgPeriodo = New SUControls.SUGrid
        Me.trgFaixa = New SUControls.SUGrid
        Me.trgCorr1 = New SUControls.SUGrid
        Me.cboTabelas = New SUControls.SUComboBox
        Me.FraDestinoCorr = New SUControls.SUFrame
        Me.FramOrigemCorr = New SUControls.SUFrame
        Me.TrgCorr = New SUControls.SUGrid
        Me.mskcdFiltro = New SUControls.SUMask
        Me.txtnmFiltro = New SUControls.SUMask
        Me.Label5 = New SUControls.SULabel
        Me.picTabs_TabPage3 = New System.Windows.Forms.TabPage
        Me.picHistorico = New SUControls.SUPictureBox
        Me.mskCdFuncao = New SUControls.SUMask
        Me.mskCdVinculo = New SUControls.SUMask
        Me.mskCdCargo = New SUControls.SUMask
        Me.mskCdLocal = New SUControls.SUMask
        Me.mskCdFilial = New SUControls.SUMask
        Me.Label12 = New SUControls.SULabel
        Me.Label10 = New SUControls.SULabel
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.suchkAtivos = New SUControls.SUCheckBox
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.picOpcao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picOpcao.SuspendLayout()
        Me.frameInicioValidade.SuspendLayout()
        Me.Frame3D5.SuspendLayout()
        Me.Frame3D4.SuspendLayout()
        CType(Me.MskCdTipoDesligamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskCdTipoAdmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D3.SuspendLayout()
        CType(Me.txtCdMatriculaIni, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdEmpresa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        Me.Frame3D2.SuspendLayout()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.PicSelecao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PicSelecao.SuspendLayout()
        CType(Me.trgLotacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrgFilial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrgMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraSelecao.SuspendLayout()
        Me.picTabs_TabPage2.SuspendLayout()
        CType(Me.PicCorrespondencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PicCorrespondencia.SuspendLayout()
        CType(Me.trgLinhaTrans, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgPeriodo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgFaixa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgCorr1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrgCorr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdFiltro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmFiltro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage3.SuspendLayout()
        CType(Me.picHistorico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picHistorico.SuspendLayout()
        CType(Me.mskCdFuncao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdVinculo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdLocal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdFilial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(605, 338)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(60, 19)
        Me.cmdCancela.TabIndex = 66
        Me.cmdCancela.Text = "Cancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        Me.cmdCancela.Visible = False
        '
        'pnlaviso1
        '
        Me.pnlaviso1.Alignment = VBLibrary.Threed.Constants_Alignment.Constant_Center
        Me.pnlaviso1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlaviso1.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6_FixedSingle
        Me.pnlaviso1.FloodType = VBLibrary.Threed.Constants_FloodType.Constant_None
        Me.pnlaviso1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.3!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlaviso1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlaviso1.Location = New System.Drawing.Point(2, 338)
        Me.pnlaviso1.Name = "pnlaviso1"
        Me.pnlaviso1.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.Constant_None
        Me.pnlaviso1.Size = New System.Drawing.Size(327, 19)
        Me.pnlaviso1.TabIndex = 6
        Me.pnlaviso1.Text = "Aguarde... Processando "
        Me.pnlaviso1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlaviso1.Visible = False
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.Constant_Center
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6_FixedSingle
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.Constant_None
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.3!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(328, 338)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.Constant_None
        Me.pnlAviso.Size = New System.Drawing.Size(275, 19)
        Me.pnlAviso.TabIndex = 7
        Me.pnlAviso.Text = "Aguarde... Processando "
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'picTabs
        '
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage2)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage3)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(6, 44)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(657, 336)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = 0
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 48
        Me.picTabs.TabMaxWidth = 0!
        Me.picTabs.TabStop = False
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.picOpcao)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(649, 308)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Opção"
        '
        'picOpcao
        '
        Me.picOpcao.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.picOpcao.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6_FixedSingle
        Me.picOpcao.Controls.Add(Me.frameInicioValidade)
        Me.picOpcao.Controls.Add(Me.Frame3D5)
        Me.picOpcao.Controls.Add(Me.Frame3D4)
        Me.picOpcao.Controls.Add(Me.Frame3D3)
        Me.picOpcao.Controls.Add(Me.Frame3D1)
        Me.picOpcao.Controls.Add(Me.chkVolta)
        Me.picOpcao.Controls.Add(Me.Frame3D2)
        Me.picOpcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picOpcao.ForeColor = System.Drawing.SystemColors.Control
        Me.picOpcao.Location = New System.Drawing.Point(4, 4)
        Me.picOpcao.Name = "picOpcao"
        Me.picOpcao.ScaleHeight = 4286.742!
        Me.picOpcao.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picOpcao.ScaleWidth = 9228.317!
        Me.picOpcao.Size = New System.Drawing.Size(627, 300)
        Me.picOpcao.TabIndex = 11
        Me.picOpcao.TabStop = False
        '
        'frameInicioValidade
        '
        Me.frameInicioValidade.BackColor = System.Drawing.SystemColors.Control
        Me.frameInicioValidade.Controls.Add(Me.chkAssumirTranferenciaSalario)
        Me.frameInicioValidade.Controls.Add(Me.chkAssumirTranferenciaFaixa)
        Me.frameInicioValidade.Controls.Add(Me.chkAssumirTranferenciaNivel)
        Me.frameInicioValidade.Controls.Add(Me.chkAssumirTranferenciaCargo)
        Me.frameInicioValidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameInicioValidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameInicioValidade.Location = New System.Drawing.Point(39, 241)
        Me.frameInicioValidade.Name = "frameInicioValidade"
        Me.frameInicioValidade.Size = New System.Drawing.Size(538, 53)
        Me.frameInicioValidade.TabIndex = 13
        Me.frameInicioValidade.TabStop = False
        Me.frameInicioValidade.Text = "Assumir a Data de Transferência com Início de Validade para:"
        '
        'chkAssumirTranferenciaSalario
        '
        Me.chkAssumirTranferenciaSalario.BackColor = System.Drawing.SystemColors.Control
        Me.chkAssumirTranferenciaSalario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAssumirTranferenciaSalario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAssumirTranferenciaSalario.Location = New System.Drawing.Point(304, 32)
        Me.chkAssumirTranferenciaSalario.Name = "chkAssumirTranferenciaSalario"
        Me.chkAssumirTranferenciaSalario.Size = New System.Drawing.Size(197, 18)
        Me.chkAssumirTranferenciaSalario.TabIndex = 17
        Me.chkAssumirTranferenciaSalario.Text = "S&alário"
        Me.chkAssumirTranferenciaSalario.UseVisualStyleBackColor = False
        '
        'chkAssumirTranferenciaFaixa
        '
        Me.chkAssumirTranferenciaFaixa.BackColor = System.Drawing.SystemColors.Control
        Me.chkAssumirTranferenciaFaixa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAssumirTranferenciaFaixa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAssumirTranferenciaFaixa.Location = New System.Drawing.Point(304, 16)
        Me.chkAssumirTranferenciaFaixa.Name = "chkAssumirTranferenciaFaixa"
        Me.chkAssumirTranferenciaFaixa.Size = New System.Drawing.Size(197, 18)
        Me.chkAssumirTranferenciaFaixa.TabIndex = 15
        Me.chkAssumirTranferenciaFaixa.Text = "&Faixa"
        Me.chkAssumirTranferenciaFaixa.UseVisualStyleBackColor = False
        '
        'chkAssumirTranferenciaNivel
        '
        Me.chkAssumirTranferenciaNivel.BackColor = System.Drawing.SystemColors.Control
        Me.chkAssumirTranferenciaNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAssumirTranferenciaNivel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAssumirTranferenciaNivel.Location = New System.Drawing.Point(52, 32)
        Me.chkAssumirTranferenciaNivel.Name = "chkAssumirTranferenciaNivel"
        Me.chkAssumirTranferenciaNivel.Size = New System.Drawing.Size(197, 18)
        Me.chkAssumirTranferenciaNivel.TabIndex = 16
        Me.chkAssumirTranferenciaNivel.Text = "&Nível"
        Me.chkAssumirTranferenciaNivel.UseVisualStyleBackColor = False
        '
        'chkAssumirTranferenciaCargo
        '
        Me.chkAssumirTranferenciaCargo.BackColor = System.Drawing.SystemColors.Control
        Me.chkAssumirTranferenciaCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAssumirTranferenciaCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAssumirTranferenciaCargo.Location = New System.Drawing.Point(52, 16)
        Me.chkAssumirTranferenciaCargo.Name = "chkAssumirTranferenciaCargo"
        Me.chkAssumirTranferenciaCargo.Size = New System.Drawing.Size(197, 18)
        Me.chkAssumirTranferenciaCargo.TabIndex = 14
        Me.chkAssumirTranferenciaCargo.Text = "Ca&rgo"
        Me.chkAssumirTranferenciaCargo.UseVisualStyleBackColor = False
        '
        'Frame3D5
        '
        Me.Frame3D5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D5.Controls.Add(Me.chkEmitir)
        Me.Frame3D5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D5.Location = New System.Drawing.Point(40, 207)
        Me.Frame3D5.Name = "Frame3D5"
        Me.Frame3D5.Size = New System.Drawing.Size(538, 33)
        Me.Frame3D5.TabIndex = 11
        Me.Frame3D5.TabStop = False
        Me.Frame3D5.Text = "Resumo"
        '
        'chkEmitir
        '
        Me.chkEmitir.BackColor = System.Drawing.SystemColors.Control
        Me.chkEmitir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEmitir.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEmitir.Location = New System.Drawing.Point(153, 11)
        Me.chkEmitir.Name = "chkEmitir"
        Me.chkEmitir.Size = New System.Drawing.Size(355, 18)
        Me.chkEmitir.TabIndex = 12
        Me.chkEmitir.Text = "&Emite (Núm. de Registros Processados por Matrícula)"
        Me.chkEmitir.UseVisualStyleBackColor = False
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Controls.Add(Me.MskCdTipoDesligamento)
        Me.Frame3D4.Controls.Add(Me.MskCdTipoAdmissao)
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(41, 135)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(537, 71)
        Me.Frame3D4.TabIndex = 8
        Me.Frame3D4.TabStop = False
        Me.Frame3D4.Text = "Justificativa"
        '
        'MskCdTipoDesligamento
        '
        Me.MskCdTipoDesligamento.Alignment = SUControls.SUMaskAlignment.Right
        Me.MskCdTipoDesligamento.Caption = "Saída:"
        Me.MskCdTipoDesligamento.ConsiderNullAsZero = False
        Me.MskCdTipoDesligamento.DataType = SUControls.SUMaskDataType.Integer
        Me.MskCdTipoDesligamento.DescriptionLength = 28
        Me.MskCdTipoDesligamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskCdTipoDesligamento.HelpButton = True
        Me.MskCdTipoDesligamento.KeyPreview = True
        Me.MskCdTipoDesligamento.Location = New System.Drawing.Point(113, 14)
        Me.MskCdTipoDesligamento.Mask = "##"
        Me.MskCdTipoDesligamento.Name = "MskCdTipoDesligamento"
        Me.MskCdTipoDesligamento.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.MskCdTipoDesligamento.Size = New System.Drawing.Size(405, 20)
        Me.MskCdTipoDesligamento.TabIndex = 8
        '
        'MskCdTipoAdmissao
        '
        Me.MskCdTipoAdmissao.Alignment = SUControls.SUMaskAlignment.Right
        Me.MskCdTipoAdmissao.Caption = "Entrada:"
        Me.MskCdTipoAdmissao.ConsiderNullAsZero = False
        Me.MskCdTipoAdmissao.DataType = SUControls.SUMaskDataType.Integer
        Me.MskCdTipoAdmissao.DescriptionLength = 28
        Me.MskCdTipoAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskCdTipoAdmissao.HelpButton = True
        Me.MskCdTipoAdmissao.KeyPreview = True
        Me.MskCdTipoAdmissao.Location = New System.Drawing.Point(105, 44)
        Me.MskCdTipoAdmissao.Mask = "##"
        Me.MskCdTipoAdmissao.Name = "MskCdTipoAdmissao"
        Me.MskCdTipoAdmissao.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.MskCdTipoAdmissao.Size = New System.Drawing.Size(413, 20)
        Me.MskCdTipoAdmissao.TabIndex = 10
        '
        'Frame3D3
        '
        Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D3.Controls.Add(Me.txtCdMatriculaIni)
        Me.Frame3D3.Controls.Add(Me.mskcdEmpresa)
        Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D3.Location = New System.Drawing.Point(40, 74)
        Me.Frame3D3.Name = "Frame3D3"
        Me.Frame3D3.Size = New System.Drawing.Size(538, 60)
        Me.Frame3D3.TabIndex = 4
        Me.Frame3D3.TabStop = False
        Me.Frame3D3.Text = "Destino"
        '
        'txtCdMatriculaIni
        '
        Me.txtCdMatriculaIni.Caption = "Número da Matrícula Inicial:"
        Me.txtCdMatriculaIni.ConsiderNullAsZero = False
        Me.txtCdMatriculaIni.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatriculaIni.HelpButton = True
        Me.txtCdMatriculaIni.KeyPreview = True
        Me.txtCdMatriculaIni.Location = New System.Drawing.Point(15, 36)
        Me.txtCdMatriculaIni.MaxLength = 6
        Me.txtCdMatriculaIni.Name = "txtCdMatriculaIni"
        Me.txtCdMatriculaIni.Size = New System.Drawing.Size(219, 20)
        Me.txtCdMatriculaIni.TabIndex = 5
        '
        'mskcdEmpresa
        '
        Me.mskcdEmpresa.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdEmpresa.Caption = "Código da Empresa:"
        Me.mskcdEmpresa.ConsiderNullAsZero = False
        Me.mskcdEmpresa.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdEmpresa.DescriptionLength = 25
        Me.mskcdEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdEmpresa.HelpButton = True
        Me.mskcdEmpresa.KeyPreview = True
        Me.mskcdEmpresa.Location = New System.Drawing.Point(55, 12)
        Me.mskcdEmpresa.Mask = "####"
        Me.mskcdEmpresa.Name = "mskcdEmpresa"
        Me.mskcdEmpresa.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdEmpresa.Size = New System.Drawing.Size(445, 20)
        Me.mskcdEmpresa.TabIndex = 4
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.OptAjuste)
        Me.Frame3D1.Controls.Add(Me.OptLegal)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(40, 40)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(538, 33)
        Me.Frame3D1.TabIndex = 2
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Opção"
        '
        'OptAjuste
        '
        Me.OptAjuste.BackColor = System.Drawing.SystemColors.Control
        Me.OptAjuste.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptAjuste.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptAjuste.Location = New System.Drawing.Point(150, 10)
        Me.OptAjuste.Name = "OptAjuste"
        Me.OptAjuste.Size = New System.Drawing.Size(74, 18)
        Me.OptAjuste.TabIndex = 2
        Me.OptAjuste.TabStop = True
        Me.OptAjuste.Text = "A&juste"
        Me.OptAjuste.UseVisualStyleBackColor = False
        '
        'OptLegal
        '
        Me.OptLegal.BackColor = System.Drawing.SystemColors.Control
        Me.OptLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptLegal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptLegal.Location = New System.Drawing.Point(310, 11)
        Me.OptLegal.Name = "OptLegal"
        Me.OptLegal.Size = New System.Drawing.Size(146, 18)
        Me.OptLegal.TabIndex = 3
        Me.OptLegal.TabStop = True
        Me.OptLegal.Text = "Le&gal"
        Me.OptLegal.UseVisualStyleBackColor = False
        '
        'chkVolta
        '
        Me.chkVolta.BackColor = System.Drawing.SystemColors.Control
        Me.chkVolta.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkVolta.Checked = True
        Me.chkVolta.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkVolta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVolta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkVolta.Location = New System.Drawing.Point(480, 255)
        Me.chkVolta.Name = "chkVolta"
        Me.chkVolta.Size = New System.Drawing.Size(141, 18)
        Me.chkVolta.TabIndex = 45
        Me.chkVolta.TabStop = False
        Me.chkVolta.Text = "VOLTA SITUACAO:"
        Me.chkVolta.UseVisualStyleBackColor = False
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.OptAtualizar)
        Me.Frame3D2.Controls.Add(Me.OptSimular)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(40, 3)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(538, 36)
        Me.Frame3D2.TabIndex = 0
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Processo"
        '
        'OptAtualizar
        '
        Me.OptAtualizar.BackColor = System.Drawing.SystemColors.Control
        Me.OptAtualizar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptAtualizar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptAtualizar.Location = New System.Drawing.Point(310, 12)
        Me.OptAtualizar.Name = "OptAtualizar"
        Me.OptAtualizar.Size = New System.Drawing.Size(99, 18)
        Me.OptAtualizar.TabIndex = 1
        Me.OptAtualizar.TabStop = True
        Me.OptAtualizar.Text = "Atuali&za"
        Me.OptAtualizar.UseVisualStyleBackColor = False
        '
        'OptSimular
        '
        Me.OptSimular.BackColor = System.Drawing.SystemColors.Control
        Me.OptSimular.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptSimular.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSimular.Location = New System.Drawing.Point(150, 12)
        Me.OptSimular.Name = "OptSimular"
        Me.OptSimular.Size = New System.Drawing.Size(109, 18)
        Me.OptSimular.TabIndex = 0
        Me.OptSimular.TabStop = True
        Me.OptSimular.Text = "Sim&ula"
        Me.OptSimular.UseVisualStyleBackColor = False
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.PicSelecao)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(649, 308)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Seleção"
        '
        'PicSelecao
        '
        Me.PicSelecao.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PicSelecao.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6_FixedSingle
        Me.PicSelecao.Controls.Add(Me.trgLotacao)
        Me.PicSelecao.Controls.Add(Me.TrgFilial)
        Me.PicSelecao.Controls.Add(Me.TrgMatricula)
        Me.PicSelecao.Controls.Add(Me.FraDestino)
        Me.PicSelecao.Controls.Add(Me.FraOrigem)
        Me.PicSelecao.Controls.Add(Me.FraSelecao)
        Me.PicSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PicSelecao.ForeColor = System.Drawing.SystemColors.Control
        Me.PicSelecao.Location = New System.Drawing.Point(4, 4)
        Me.PicSelecao.Name = "PicSelecao"
        Me.PicSelecao.ScaleHeight = 3888.289!
        Me.PicSelecao.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.PicSelecao.ScaleWidth = 9440.568!
        Me.PicSelecao.Size = New System.Drawing.Size(641, 273)
        Me.PicSelecao.TabIndex = 22
        Me.PicSelecao.TabStop = False
        '
        'trgLotacao
        '
        Me.trgLotacao.AutoRedraw = True
        Me.trgLotacao.Editable = True
        Me.trgLotacao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgLotacao.KeyPreview = True
        gdhTRGLOTACAO_Col0.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTRGLOTACAO_Col0.Editable = True
        gdhTRGLOTACAO_Col0.Header = "Lotação"
        gdhTRGLOTACAO_Col0.LeaveIfEmpty = True
        gdhTRGLOTACAO_Col0.LeaveIfZero = True
        gdhTRGLOTACAO_Col0.Length = 30
        gdhTRGLOTACAO_Col0.Required = True
        gdhTRGLOTACAO_Col0.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTRGLOTACAO_VListItem0.Data = "N"
        gdhTRGLOTACAO_VListItem0.Text = "N"
        gdhTRGLOTACAO_VListItem1.Data = "O"
        gdhTRGLOTACAO_VListItem1.Text = "O"
        gdhTRGLOTACAO_VListItem2.Data = "S"
        gdhTRGLOTACAO_VListItem2.Text = "S"
        gdhTRGLOTACAO_Col0.VList.Add(gdhTRGLOTACAO_VListItem0)
        gdhTRGLOTACAO_Col0.VList.Add(gdhTRGLOTACAO_VListItem1)
        gdhTRGLOTACAO_Col0.VList.Add(gdhTRGLOTACAO_VListItem2)
        gdhTRGLOTACAO_Col0.VListDefault = 1
        gdhTRGLOTACAO_Col0.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTRGLOTACAO_Col0.Width = 25
        gdhTRGLOTACAO_Col0.ZeroIsValid = False
        gdhTRGLOTACAO_Col1.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTRGLOTACAO_Col1.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTRGLOTACAO_Col1.Length = 0
        gdhTRGLOTACAO_Col1.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTRGLOTACAO_Col1.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTRGLOTACAO_Col1.Width = 19
        gdhTRGLOTACAO_Col1.ZeroIsValid = False
        gdhTRGLOTACAO_Col2.Alignment = SUControls.SUGridAlignment.Right
        gdhTRGLOTACAO_Col2.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTRGLOTACAO_Col2.Editable = True
        gdhTRGLOTACAO_Col2.Header = "Filial"
        gdhTRGLOTACAO_Col2.Length = 3
        gdhTRGLOTACAO_Col2.Mask = "###"
        gdhTRGLOTACAO_Col2.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTRGLOTACAO_VListItem3.Data = "N"
        gdhTRGLOTACAO_VListItem3.Text = "N"
        gdhTRGLOTACAO_Col2.VList.Add(gdhTRGLOTACAO_VListItem3)
        gdhTRGLOTACAO_Col2.VListDefault = 1
        gdhTRGLOTACAO_Col2.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTRGLOTACAO_Col2.Width = 6
        gdhTRGLOTACAO_Col2.ZeroIsValid = False
        gdhTRGLOTACAO_Col3.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTRGLOTACAO_Col3.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTRGLOTACAO_Col3.Length = 0
        gdhTRGLOTACAO_Col3.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTRGLOTACAO_Col3.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTRGLOTACAO_Col3.Width = 16
        gdhTRGLOTACAO_Col3.ZeroIsValid = False
        gdhTRGLOTACAO_Col4.Alignment = SUControls.SUGridAlignment.Right
        gdhTRGLOTACAO_Col4.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTRGLOTACAO_Col4.Editable = True
        gdhTRGLOTACAO_Col4.Header = "Local"
        gdhTRGLOTACAO_Col4.Length = 4
        gdhTRGLOTACAO_Col4.Mask = "####"
        gdhTRGLOTACAO_Col4.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTRGLOTACAO_VListItem4.Data = "N"
        gdhTRGLOTACAO_VListItem4.Text = "N"
        gdhTRGLOTACAO_Col4.VList.Add(gdhTRGLOTACAO_VListItem4)
        gdhTRGLOTACAO_Col4.VListDefault = 1
        gdhTRGLOTACAO_Col4.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTRGLOTACAO_Col4.Width = 6
        gdhTRGLOTACAO_Col4.ZeroIsValid = False
        gdhTRGLOTACAO_Col5.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTRGLOTACAO_Col5.Length = 20
        gdhTRGLOTACAO_Col5.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTRGLOTACAO_Col5.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTRGLOTACAO_Col5.Width = 20
        gdhTRGLOTACAO_Col5.ZeroIsValid = False
        gdhTRGLOTACAO_Line0.Columns.Add(gdhTRGLOTACAO_Col0)
        gdhTRGLOTACAO_Line0.Columns.Add(gdhTRGLOTACAO_Col1)
        gdhTRGLOTACAO_Line0.Columns.Add(gdhTRGLOTACAO_Col2)
        gdhTRGLOTACAO_Line0.Columns.Add(gdhTRGLOTACAO_Col3)
        gdhTRGLOTACAO_Line0.Columns.Add(gdhTRGLOTACAO_Col4)
        gdhTRGLOTACAO_Line0.Columns.Add(gdhTRGLOTACAO_Col5)
        Me.trgLotacao.Layouts.Add(gdhTRGLOTACAO_Line0)
        Me.trgLotacao.LineInsertType = SUControls.SUGridLineInsertType.Last
        Me.trgLotacao.Location = New System.Drawing.Point(104, 112)
        Me.trgLotacao.Name = "trgLotacao"
        Me.trgLotacao.Size = New System.Drawing.Size(611, 196)
        Me.trgLotacao.TabIndex = 23
        '
        'TrgFilial
        '
        Me.TrgFilial.AutoRedraw = True
        Me.TrgFilial.Editable = True
        Me.TrgFilial.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.TrgFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrgFilial.KeyPreview = True
        gdhTrgFilial_Col0.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgFilial_Col0.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgFilial_Col0.Editable = True
        gdhTrgFilial_Col0.Header = "Filial"
        gdhTrgFilial_Col0.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgFilial_Col0.LeaveIfEmpty = True
        gdhTrgFilial_Col0.LeaveIfZero = True
        gdhTrgFilial_Col0.Length = 3
        gdhTrgFilial_Col0.Mask = "###"
        gdhTrgFilial_Col0.Required = True
        gdhTrgFilial_Col0.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgFilial_VListItem0.Data = "N"
        gdhTrgFilial_VListItem0.Text = "N"
        gdhTrgFilial_VListItem1.Data = "O"
        gdhTrgFilial_VListItem1.Text = "O"
        gdhTrgFilial_VListItem2.Data = "S"
        gdhTrgFilial_VListItem2.Text = "S"
        gdhTrgFilial_Col0.VList.Add(gdhTrgFilial_VListItem0)
        gdhTrgFilial_Col0.VList.Add(gdhTrgFilial_VListItem1)
        gdhTrgFilial_Col0.VList.Add(gdhTrgFilial_VListItem2)
        gdhTrgFilial_Col0.VListDefault = 1
        gdhTrgFilial_Col0.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgFilial_Col0.Width = 6
        gdhTrgFilial_Col0.ZeroIsValid = False
        gdhTrgFilial_Col1.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgFilial_Col1.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgFilial_Col1.Length = 0
        gdhTrgFilial_Col1.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgFilial_Col1.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgFilial_Col1.Width = 17
        gdhTrgFilial_Col1.ZeroIsValid = False
        gdhTrgFilial_Col2.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgFilial_Col2.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgFilial_Col2.Editable = True
        gdhTrgFilial_Col2.Header = "Local"
        gdhTrgFilial_Col2.Length = 4
        gdhTrgFilial_Col2.Mask = "####"
        gdhTrgFilial_Col2.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgFilial_VListItem3.Data = "N"
        gdhTrgFilial_VListItem3.Text = "S"
        gdhTrgFilial_VListItem4.Data = "O"
        gdhTrgFilial_VListItem4.Text = "O"
        gdhTrgFilial_Col2.VList.Add(gdhTrgFilial_VListItem3)
        gdhTrgFilial_Col2.VList.Add(gdhTrgFilial_VListItem4)
        gdhTrgFilial_Col2.VListDefault = 1
        gdhTrgFilial_Col2.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgFilial_Col2.Width = 6
        gdhTrgFilial_Col2.ZeroIsValid = False
        gdhTrgFilial_Col3.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgFilial_Col3.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgFilial_Col3.Length = 0
        gdhTrgFilial_Col3.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgFilial_Col3.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgFilial_Col3.Width = 19
        gdhTrgFilial_Col3.ZeroIsValid = False
        gdhTrgFilial_Col4.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgFilial_Col4.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgFilial_Col4.Editable = True
        gdhTrgFilial_Col4.Header = "Filial"
        gdhTrgFilial_Col4.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgFilial_Col4.Length = 3
        gdhTrgFilial_Col4.Mask = "###"
        gdhTrgFilial_Col4.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgFilial_VListItem5.Data = "N"
        gdhTrgFilial_VListItem5.Text = "N"
        gdhTrgFilial_Col4.VList.Add(gdhTrgFilial_VListItem5)
        gdhTrgFilial_Col4.VListDefault = 1
        gdhTrgFilial_Col4.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgFilial_Col4.Width = 6
        gdhTrgFilial_Col4.ZeroIsValid = False
        gdhTrgFilial_Col5.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgFilial_Col5.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgFilial_Col5.Length = 0
        gdhTrgFilial_Col5.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgFilial_Col5.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgFilial_Col5.Width = 16
        gdhTrgFilial_Col5.ZeroIsValid = False
        gdhTrgFilial_Col6.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgFilial_Col6.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgFilial_Col6.Editable = True
        gdhTrgFilial_Col6.Header = "Local"
        gdhTrgFilial_Col6.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgFilial_Col6.Length = 4
        gdhTrgFilial_Col6.Mask = "####"
        gdhTrgFilial_Col6.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgFilial_VListItem6.Data = "N"
        gdhTrgFilial_VListItem6.Text = "N"
        gdhTrgFilial_Col6.VList.Add(gdhTrgFilial_VListItem6)
        gdhTrgFilial_Col6.VListDefault = 1
        gdhTrgFilial_Col6.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgFilial_Col6.Width = 6
        gdhTrgFilial_Col6.ZeroIsValid = False
        gdhTrgFilial_Col7.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgFilial_Col7.Length = 20
        gdhTrgFilial_Col7.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgFilial_Col7.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgFilial_Col7.Width = 14
        gdhTrgFilial_Col7.ZeroIsValid = False
        gdhTrgFilial_Line0.Columns.Add(gdhTrgFilial_Col0)
        gdhTrgFilial_Line0.Columns.Add(gdhTrgFilial_Col1)
        gdhTrgFilial_Line0.Columns.Add(gdhTrgFilial_Col2)
        gdhTrgFilial_Line0.Columns.Add(gdhTrgFilial_Col3)
        gdhTrgFilial_Line0.Columns.Add(gdhTrgFilial_Col4)
        gdhTrgFilial_Line0.Columns.Add(gdhTrgFilial_Col5)
        gdhTrgFilial_Line0.Columns.Add(gdhTrgFilial_Col6)
        gdhTrgFilial_Line0.Columns.Add(gdhTrgFilial_Col7)
        Me.TrgFilial.Layouts.Add(gdhTrgFilial_Line0)
        Me.TrgFilial.LineInsertType = SUControls.SUGridLineInsertType.Last
        Me.TrgFilial.Location = New System.Drawing.Point(323, 169)
        Me.TrgFilial.Name = "TrgFilial"
        Me.TrgFilial.Size = New System.Drawing.Size(611, 196)
        Me.TrgFilial.TabIndex = 22
        '
        'TrgMatricula
        '
        Me.TrgMatricula.AutoRedraw = True
        Me.TrgMatricula.Editable = True
        Me.TrgMatricula.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.TrgMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrgMatricula.KeyPreview = True
        gdhTrgMatricula_Col0.Alignment = SUControls.SUGridAlignment.Right
        gdhTrgMatricula_Col0.Editable = True
        gdhTrgMatricula_Col0.Header = "Matrícula"
        gdhTrgMatricula_Col0.HelpButton = True
        gdhTrgMatricula_Col0.LeaveIfEmpty = True
        gdhTrgMatricula_Col0.LeaveIfZero = True
        gdhTrgMatricula_Col0.Length = 8
        gdhTrgMatricula_Col0.Required = True
        gdhTrgMatricula_Col0.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgMatricula_VListItem0.Data = "N"
        gdhTrgMatricula_VListItem0.Text = "S"
        gdhTrgMatricula_VListItem1.Data = "O"
        gdhTrgMatricula_VListItem1.Text = "O"
        gdhTrgMatricula_VListItem2.Data = "S"
        gdhTrgMatricula_VListItem2.Text = "S"
        gdhTrgMatricula_Col0.VList.Add(gdhTrgMatricula_VListItem0)
        gdhTrgMatricula_Col0.VList.Add(gdhTrgMatricula_VListItem1)
        gdhTrgMatricula_Col0.VList.Add(gdhTrgMatricula_VListItem2)
        gdhTrgMatricula_Col0.VListDefault = 1
        gdhTrgMatricula_Col0.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgMatricula_Col0.Width = 11
        gdhTrgMatricula_Col0.ZeroIsValid = False
        gdhTrgMatricula_Col1.Alignment = SUControls.SUGridAlignment.Right
        gdhTrgMatricula_Col1.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgMatricula_Col1.Editable = True
        gdhTrgMatricula_Col1.Header = "Contr."
        gdhTrgMatricula_Col1.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgMatricula_Col1.Length = 0
        gdhTrgMatricula_Col1.Mask = "##"
        gdhTrgMatricula_Col1.Required = True
        gdhTrgMatricula_Col1.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgMatricula_VListItem3.Data = "N"
        gdhTrgMatricula_VListItem3.Text = "O"
        gdhTrgMatricula_VListItem4.Data = "O"
        gdhTrgMatricula_VListItem4.Text = "N"
        gdhTrgMatricula_Col1.VList.Add(gdhTrgMatricula_VListItem3)
        gdhTrgMatricula_Col1.VList.Add(gdhTrgMatricula_VListItem4)
        gdhTrgMatricula_Col1.VListDefault = 1
        gdhTrgMatricula_Col1.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgMatricula_Col1.Width = 6
        gdhTrgMatricula_Col1.ZeroIsValid = False
        gdhTrgMatricula_Col2.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgMatricula_Col2.Header = "Filial"
        gdhTrgMatricula_Col2.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgMatricula_Col2.Length = 3
        gdhTrgMatricula_Col2.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgMatricula_Col2.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgMatricula_Col2.Width = 16
        gdhTrgMatricula_Col2.ZeroIsValid = False
        gdhTrgMatricula_Col3.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgMatricula_Col3.Header = "Local"
        gdhTrgMatricula_Col3.Length = 4
        gdhTrgMatricula_Col3.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgMatricula_Col3.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgMatricula_Col3.Width = 16
        gdhTrgMatricula_Col3.ZeroIsValid = False
        gdhTrgMatricula_Col4.Alignment = SUControls.SUGridAlignment.Right
        gdhTrgMatricula_Col4.Editable = True
        gdhTrgMatricula_Col4.Header = "Matrícula"
        gdhTrgMatricula_Col4.HelpButton = True
        gdhTrgMatricula_Col4.Length = 6
        gdhTrgMatricula_Col4.Required = True
        gdhTrgMatricula_Col4.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgMatricula_Col4.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgMatricula_Col4.Width = 12
        gdhTrgMatricula_Col4.ZeroIsValid = False
        gdhTrgMatricula_Col5.Alignment = SUControls.SUGridAlignment.Right
        gdhTrgMatricula_Col5.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgMatricula_Col5.Editable = True
        gdhTrgMatricula_Col5.Header = "Contr."
        gdhTrgMatricula_Col5.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgMatricula_Col5.Length = 0
        gdhTrgMatricula_Col5.Mask = "##"
        gdhTrgMatricula_Col5.Required = True
        gdhTrgMatricula_Col5.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgMatricula_VListItem5.Data = "N"
        gdhTrgMatricula_VListItem5.Text = "N"
        gdhTrgMatricula_VListItem6.Data = "O"
        gdhTrgMatricula_VListItem6.Text = "O"
        gdhTrgMatricula_Col5.VList.Add(gdhTrgMatricula_VListItem5)
        gdhTrgMatricula_Col5.VList.Add(gdhTrgMatricula_VListItem6)
        gdhTrgMatricula_Col5.VListDefault = 1
        gdhTrgMatricula_Col5.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgMatricula_Col5.Width = 6
        gdhTrgMatricula_Col5.ZeroIsValid = False
        gdhTrgMatricula_Col6.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgMatricula_Col6.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgMatricula_Col6.Editable = True
        gdhTrgMatricula_Col6.Header = "Filial"
        gdhTrgMatricula_Col6.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgMatricula_Col6.Length = 0
        gdhTrgMatricula_Col6.Mask = "###"
        gdhTrgMatricula_Col6.Required = True
        gdhTrgMatricula_Col6.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgMatricula_VListItem7.Data = "N"
        gdhTrgMatricula_VListItem7.Text = "N"
        gdhTrgMatricula_VListItem8.Data = "O"
        gdhTrgMatricula_VListItem8.Text = "O"
        gdhTrgMatricula_Col6.VList.Add(gdhTrgMatricula_VListItem7)
        gdhTrgMatricula_Col6.VList.Add(gdhTrgMatricula_VListItem8)
        gdhTrgMatricula_Col6.VListDefault = 1
        gdhTrgMatricula_Col6.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgMatricula_Col6.Width = 5
        gdhTrgMatricula_Col6.ZeroIsValid = False
        gdhTrgMatricula_Col7.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgMatricula_Col7.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgMatricula_Col7.Length = 4
        gdhTrgMatricula_Col7.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgMatricula_Col7.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgMatricula_Col7.Width = 17
        gdhTrgMatricula_Col7.ZeroIsValid = False
        gdhTrgMatricula_Col8.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgMatricula_Col8.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgMatricula_Col8.Editable = True
        gdhTrgMatricula_Col8.Header = "Local"
        gdhTrgMatricula_Col8.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgMatricula_Col8.Length = 0
        gdhTrgMatricula_Col8.Mask = "####"
        gdhTrgMatricula_Col8.Required = True
        gdhTrgMatricula_Col8.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgMatricula_VListItem9.Data = "N"
        gdhTrgMatricula_VListItem9.Text = "N"
        gdhTrgMatricula_VListItem10.Data = "O"
        gdhTrgMatricula_VListItem10.Text = "O"
        gdhTrgMatricula_Col8.VList.Add(gdhTrgMatricula_VListItem9)
        gdhTrgMatricula_Col8.VList.Add(gdhTrgMatricula_VListItem10)
        gdhTrgMatricula_Col8.VListDefault = 1
        gdhTrgMatricula_Col8.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgMatricula_Col8.Width = 8
        gdhTrgMatricula_Col8.ZeroIsValid = False
        gdhTrgMatricula_Col9.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgMatricula_Col9.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgMatricula_Col9.Length = 0
        gdhTrgMatricula_Col9.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgMatricula_Col9.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgMatricula_Col9.Width = 20
        gdhTrgMatricula_Col9.ZeroIsValid = False
        gdhTrgMatricula_Col10.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgMatricula_Col10.Header = "Nome Funcionário"
        gdhTrgMatricula_Col10.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgMatricula_Col10.Length = 4
        gdhTrgMatricula_Col10.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgMatricula_Col10.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgMatricula_Col10.Width = 30
        gdhTrgMatricula_Col10.ZeroIsValid = False
        gdhTrgMatricula_Line0.Columns.Add(gdhTrgMatricula_Col0)
        gdhTrgMatricula_Line0.Columns.Add(gdhTrgMatricula_Col1)
        gdhTrgMatricula_Line0.Columns.Add(gdhTrgMatricula_Col2)
        gdhTrgMatricula_Line0.Columns.Add(gdhTrgMatricula_Col3)
        gdhTrgMatricula_Line0.Columns.Add(gdhTrgMatricula_Col4)
        gdhTrgMatricula_Line0.Columns.Add(gdhTrgMatricula_Col5)
        gdhTrgMatricula_Line0.Columns.Add(gdhTrgMatricula_Col6)
        gdhTrgMatricula_Line0.Columns.Add(gdhTrgMatricula_Col7)
        gdhTrgMatricula_Line0.Columns.Add(gdhTrgMatricula_Col8)
        gdhTrgMatricula_Line0.Columns.Add(gdhTrgMatricula_Col9)
        gdhTrgMatricula_Line0.Columns.Add(gdhTrgMatricula_Col10)
        Me.TrgMatricula.Layouts.Add(gdhTrgMatricula_Line0)
        Me.TrgMatricula.LineInsertType = SUControls.SUGridLineInsertType.Last
        Me.TrgMatricula.Location = New System.Drawing.Point(3, 59)
        Me.TrgMatricula.Name = "TrgMatricula"
        Me.TrgMatricula.Size = New System.Drawing.Size(611, 196)
        Me.TrgMatricula.TabIndex = 24
        Me.TrgMatricula.Visible = False
        '
        'FraDestino
        '
        Me.FraDestino.BackColor = System.Drawing.SystemColors.Control
        Me.FraDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraDestino.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraDestino.Location = New System.Drawing.Point(316, 40)
        Me.FraDestino.Name = "FraDestino"
        Me.FraDestino.Size = New System.Drawing.Size(298, 18)
        Me.FraDestino.TabIndex = 54
        Me.FraDestino.TabStop = False
        Me.FraDestino.Text = "Destino"
        '
        'FraOrigem
        '
        Me.FraOrigem.BackColor = System.Drawing.SystemColors.Control
        Me.FraOrigem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraOrigem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraOrigem.Location = New System.Drawing.Point(3, 40)
        Me.FraOrigem.Name = "FraOrigem"
        Me.FraOrigem.Size = New System.Drawing.Size(313, 18)
        Me.FraOrigem.TabIndex = 53
        Me.FraOrigem.TabStop = False
        Me.FraOrigem.Text = "Origem"
        '
        'FraSelecao
        '
        Me.FraSelecao.BackColor = System.Drawing.SystemColors.Control
        Me.FraSelecao.Controls.Add(Me.suchkAtivos)
        Me.FraSelecao.Controls.Add(Me.optLotacao)
        Me.FraSelecao.Controls.Add(Me.OptFilial)
        Me.FraSelecao.Controls.Add(Me.OptMatricula)
        Me.FraSelecao.Controls.Add(Me.OptGeral)
        Me.FraSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraSelecao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraSelecao.Location = New System.Drawing.Point(2, 3)
        Me.FraSelecao.Name = "FraSelecao"
        Me.FraSelecao.Size = New System.Drawing.Size(611, 36)
        Me.FraSelecao.TabIndex = 18
        Me.FraSelecao.TabStop = False
        Me.FraSelecao.Text = "Seleção"
        '
        'optLotacao
        '
        Me.optLotacao.BackColor = System.Drawing.SystemColors.Control
        Me.optLotacao.Checked = True
        Me.optLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optLotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLotacao.Location = New System.Drawing.Point(132, 12)
        Me.optLotacao.Name = "optLotacao"
        Me.optLotacao.Size = New System.Drawing.Size(99, 18)
        Me.optLotacao.TabIndex = 19
        Me.optLotacao.TabStop = True
        Me.optLotacao.Text = "Lot&ação"
        Me.optLotacao.UseVisualStyleBackColor = False
        '
        'OptFilial
        '
        Me.OptFilial.BackColor = System.Drawing.SystemColors.Control
        Me.OptFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptFilial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptFilial.Location = New System.Drawing.Point(241, 12)
        Me.OptFilial.Name = "OptFilial"
        Me.OptFilial.Size = New System.Drawing.Size(99, 18)
        Me.OptFilial.TabIndex = 20
        Me.OptFilial.TabStop = True
        Me.OptFilial.Text = "&Filial"
        Me.OptFilial.UseVisualStyleBackColor = False
        '
        'OptMatricula
        '
        Me.OptMatricula.BackColor = System.Drawing.SystemColors.Control
        Me.OptMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptMatricula.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptMatricula.Location = New System.Drawing.Point(346, 12)
        Me.OptMatricula.Name = "OptMatricula"
        Me.OptMatricula.Size = New System.Drawing.Size(103, 18)
        Me.OptMatricula.TabIndex = 21
        Me.OptMatricula.TabStop = True
        Me.OptMatricula.Text = "&Matrícula"
        Me.OptMatricula.UseVisualStyleBackColor = False
        '
        'OptGeral
        '
        Me.OptGeral.BackColor = System.Drawing.SystemColors.Control
        Me.OptGeral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptGeral.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptGeral.Location = New System.Drawing.Point(52, 12)
        Me.OptGeral.Name = "OptGeral"
        Me.OptGeral.Size = New System.Drawing.Size(99, 18)
        Me.OptGeral.TabIndex = 18
        Me.OptGeral.TabStop = True
        Me.OptGeral.Text = "&Geral"
        Me.OptGeral.UseVisualStyleBackColor = False
        '
        'picTabs_TabPage2
        '
        Me.picTabs_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage2.Controls.Add(Me.PicCorrespondencia)
        Me.picTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage2.Name = "picTabs_TabPage2"
        Me.picTabs_TabPage2.Size = New System.Drawing.Size(649, 308)
        Me.picTabs_TabPage2.TabIndex = 2
        Me.picTabs_TabPage2.Text = "Correspondência"
        '
        'PicCorrespondencia
        '
        Me.PicCorrespondencia.AutoRedraw = True
        Me.PicCorrespondencia.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PicCorrespondencia.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6_FixedSingle
        Me.PicCorrespondencia.Controls.Add(Me.chkcarrega)
        Me.PicCorrespondencia.Controls.Add(Me.chkGravaFiltro)
        Me.PicCorrespondencia.Controls.Add(Me.trgLinhaTrans)
        Me.PicCorrespondencia.Controls.Add(Me.trgPeriodo)
        Me.PicCorrespondencia.Controls.Add(Me.trgFaixa)
        Me.PicCorrespondencia.Controls.Add(Me.trgCorr1)
        Me.PicCorrespondencia.Controls.Add(Me.cboTabelas)
        Me.PicCorrespondencia.Controls.Add(Me.FraDestinoCorr)
        Me.PicCorrespondencia.Controls.Add(Me.FramOrigemCorr)
        Me.PicCorrespondencia.Controls.Add(Me.TrgCorr)
        Me.PicCorrespondencia.Controls.Add(Me.mskcdFiltro)
        Me.PicCorrespondencia.Controls.Add(Me.txtnmFiltro)
        Me.PicCorrespondencia.Controls.Add(Me.Label5)
        Me.PicCorrespondencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PicCorrespondencia.ForeColor = System.Drawing.SystemColors.Control
        Me.PicCorrespondencia.Location = New System.Drawing.Point(4, 4)
        Me.PicCorrespondencia.Name = "PicCorrespondencia"
        Me.PicCorrespondencia.ScaleHeight = 4214.065!
        Me.PicCorrespondencia.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.PicCorrespondencia.ScaleWidth = 9349.871!
        Me.PicCorrespondencia.Size = New System.Drawing.Size(635, 279)
        Me.PicCorrespondencia.TabIndex = 25
        Me.PicCorrespondencia.TabStop = False
        Me.PicCorrespondencia.Visible = False
        '
        'chkcarrega
        '
        Me.chkcarrega.BackColor = System.Drawing.SystemColors.Control
        Me.chkcarrega.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkcarrega.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkcarrega.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkcarrega.Location = New System.Drawing.Point(539, 30)
        Me.chkcarrega.Name = "chkcarrega"
        Me.chkcarrega.Size = New System.Drawing.Size(93, 18)
        Me.chkcarrega.TabIndex = 29
        Me.chkcarrega.Text = "Carrega Grid:"
        Me.chkcarrega.UseVisualStyleBackColor = False
        '
        'chkGravaFiltro
        '
        Me.chkGravaFiltro.BackColor = System.Drawing.SystemColors.Control
        Me.chkGravaFiltro.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkGravaFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGravaFiltro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGravaFiltro.Location = New System.Drawing.Point(561, 5)
        Me.chkGravaFiltro.Name = "chkGravaFiltro"
        Me.chkGravaFiltro.Size = New System.Drawing.Size(71, 18)
        Me.chkGravaFiltro.TabIndex = 27
        Me.chkGravaFiltro.Text = "Atualiza:"
        Me.chkGravaFiltro.UseVisualStyleBackColor = False
        '
        'trgLinhaTrans
        '
        Me.trgLinhaTrans.AutoRedraw = True
        Me.trgLinhaTrans.Editable = True
        Me.trgLinhaTrans.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgLinhaTrans.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgLinhaTrans.KeyPreview = True
        gdhTrgLinhaTrans_Col0.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgLinhaTrans_Col0.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgLinhaTrans_Col0.Editable = True
        gdhTrgLinhaTrans_Col0.Header = "Emp."
        gdhTrgLinhaTrans_Col0.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgLinhaTrans_Col0.LeaveIfEmpty = True
        gdhTrgLinhaTrans_Col0.LeaveIfZero = True
        gdhTrgLinhaTrans_Col0.Length = 3
        gdhTrgLinhaTrans_Col0.Mask = "###"
        gdhTrgLinhaTrans_Col0.Required = True
        gdhTrgLinhaTrans_Col0.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgLinhaTrans_VListItem0.Data = "N"
        gdhTrgLinhaTrans_VListItem0.Text = "O"
        gdhTrgLinhaTrans_VListItem1.Data = "O"
        gdhTrgLinhaTrans_VListItem1.Text = "S"
        gdhTrgLinhaTrans_VListItem2.Data = "S"
        gdhTrgLinhaTrans_VListItem2.Text = "N"
        gdhTrgLinhaTrans_Col0.VList.Add(gdhTrgLinhaTrans_VListItem0)
        gdhTrgLinhaTrans_Col0.VList.Add(gdhTrgLinhaTrans_VListItem1)
        gdhTrgLinhaTrans_Col0.VList.Add(gdhTrgLinhaTrans_VListItem2)
        gdhTrgLinhaTrans_Col0.VListDefault = 1
        gdhTrgLinhaTrans_Col0.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgLinhaTrans_Col0.Width = 5
        gdhTrgLinhaTrans_Col0.ZeroIsValid = False
        gdhTrgLinhaTrans_Col1.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgLinhaTrans_Col1.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgLinhaTrans_Col1.Editable = True
        gdhTrgLinhaTrans_Col1.Header = "Linha"
        gdhTrgLinhaTrans_Col1.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgLinhaTrans_Col1.Length = 3
        gdhTrgLinhaTrans_Col1.Mask = "###"
        gdhTrgLinhaTrans_Col1.Required = True
        gdhTrgLinhaTrans_Col1.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgLinhaTrans_VListItem3.Data = "N"
        gdhTrgLinhaTrans_VListItem3.Text = "N"
        gdhTrgLinhaTrans_VListItem4.Data = "O"
        gdhTrgLinhaTrans_VListItem4.Text = "O"
        gdhTrgLinhaTrans_Col1.VList.Add(gdhTrgLinhaTrans_VListItem3)
        gdhTrgLinhaTrans_Col1.VList.Add(gdhTrgLinhaTrans_VListItem4)
        gdhTrgLinhaTrans_Col1.VListDefault = 1
        gdhTrgLinhaTrans_Col1.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgLinhaTrans_Col1.Width = 6
        gdhTrgLinhaTrans_Col1.ZeroIsValid = False
        gdhTrgLinhaTrans_Col2.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgLinhaTrans_Col2.Editable = True
        gdhTrgLinhaTrans_Col2.Header = "Lotação"
        gdhTrgLinhaTrans_Col2.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgLinhaTrans_Col2.Length = 20
        gdhTrgLinhaTrans_Col2.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgLinhaTrans_VListItem5.Data = "N"
        gdhTrgLinhaTrans_VListItem5.Text = "N"
        gdhTrgLinhaTrans_Col2.VList.Add(gdhTrgLinhaTrans_VListItem5)
        gdhTrgLinhaTrans_Col2.VListDefault = 1
        gdhTrgLinhaTrans_Col2.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgLinhaTrans_Col2.Width = 37
        gdhTrgLinhaTrans_Col2.ZeroIsValid = False
        gdhTrgLinhaTrans_Col3.Alignment = SUControls.SUGridAlignment.Right
        gdhTrgLinhaTrans_Col3.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgLinhaTrans_Col3.Editable = True
        gdhTrgLinhaTrans_Col3.Header = "Emp."
        gdhTrgLinhaTrans_Col3.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgLinhaTrans_Col3.Length = 3
        gdhTrgLinhaTrans_Col3.Mask = "###"
        gdhTrgLinhaTrans_Col3.Required = True
        gdhTrgLinhaTrans_Col3.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgLinhaTrans_VListItem6.Data = "N"
        gdhTrgLinhaTrans_VListItem6.Text = "O"
        gdhTrgLinhaTrans_VListItem7.Data = "O"
        gdhTrgLinhaTrans_VListItem7.Text = "N"
        gdhTrgLinhaTrans_Col3.VList.Add(gdhTrgLinhaTrans_VListItem6)
        gdhTrgLinhaTrans_Col3.VList.Add(gdhTrgLinhaTrans_VListItem7)
        gdhTrgLinhaTrans_Col3.VListDefault = 1
        gdhTrgLinhaTrans_Col3.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgLinhaTrans_Col3.Width = 5
        gdhTrgLinhaTrans_Col3.ZeroIsValid = False
        gdhTrgLinhaTrans_Col4.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgLinhaTrans_Col4.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgLinhaTrans_Col4.Editable = True
        gdhTrgLinhaTrans_Col4.Header = "Linha"
        gdhTrgLinhaTrans_Col4.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgLinhaTrans_Col4.Length = 3
        gdhTrgLinhaTrans_Col4.Mask = "###"
        gdhTrgLinhaTrans_Col4.Required = True
        gdhTrgLinhaTrans_Col4.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgLinhaTrans_VListItem8.Data = "N"
        gdhTrgLinhaTrans_VListItem8.Text = "N"
        gdhTrgLinhaTrans_VListItem9.Data = "O"
        gdhTrgLinhaTrans_VListItem9.Text = "O"
        gdhTrgLinhaTrans_Col4.VList.Add(gdhTrgLinhaTrans_VListItem8)
        gdhTrgLinhaTrans_Col4.VList.Add(gdhTrgLinhaTrans_VListItem9)
        gdhTrgLinhaTrans_Col4.VListDefault = 1
        gdhTrgLinhaTrans_Col4.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgLinhaTrans_Col4.Width = 6
        gdhTrgLinhaTrans_Col4.ZeroIsValid = False
        gdhTrgLinhaTrans_Col5.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgLinhaTrans_Col5.Editable = True
        gdhTrgLinhaTrans_Col5.Header = "Lotação"
        gdhTrgLinhaTrans_Col5.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgLinhaTrans_Col5.Length = 20
        gdhTrgLinhaTrans_Col5.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgLinhaTrans_VListItem10.Data = "N"
        gdhTrgLinhaTrans_VListItem10.Text = "N"
        gdhTrgLinhaTrans_Col5.VList.Add(gdhTrgLinhaTrans_VListItem10)
        gdhTrgLinhaTrans_Col5.VListDefault = 1
        gdhTrgLinhaTrans_Col5.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgLinhaTrans_Col5.Width = 14
        gdhTrgLinhaTrans_Col5.ZeroIsValid = False
        gdhTrgLinhaTrans_Line0.Columns.Add(gdhTrgLinhaTrans_Col0)
        gdhTrgLinhaTrans_Line0.Columns.Add(gdhTrgLinhaTrans_Col1)
        gdhTrgLinhaTrans_Line0.Columns.Add(gdhTrgLinhaTrans_Col2)
        gdhTrgLinhaTrans_Line0.Columns.Add(gdhTrgLinhaTrans_Col3)
        gdhTrgLinhaTrans_Line0.Columns.Add(gdhTrgLinhaTrans_Col4)
        gdhTrgLinhaTrans_Line0.Columns.Add(gdhTrgLinhaTrans_Col5)
        Me.trgLinhaTrans.Layouts.Add(gdhTrgLinhaTrans_Line0)
        Me.trgLinhaTrans.LineInsertType = SUControls.SUGridLineInsertType.Last
        Me.trgLinhaTrans.Location = New System.Drawing.Point(176, 216)
        Me.trgLinhaTrans.Name = "trgLinhaTrans"
        Me.trgLinhaTrans.Size = New System.Drawing.Size(611, 196)
        Me.trgLinhaTrans.TabIndex = 42
        Me.trgLinhaTrans.Visible = False
        '
        'trgPeriodo
        '
        Me.trgPeriodo.AutoRedraw = True
        Me.trgPeriodo.Editable = True
        Me.trgPeriodo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgPeriodo.KeyPreview = True
        gdhTrgPeriodo_Col0.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgPeriodo_Col0.DataType = SUControls.SUGridColumnDataType.Date
        gdhTrgPeriodo_Col0.Editable = True
        gdhTrgPeriodo_Col0.Header = "Data"
        gdhTrgPeriodo_Col0.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgPeriodo_Col0.LeaveIfEmpty = True
        gdhTrgPeriodo_Col0.LeaveIfZero = True
        gdhTrgPeriodo_Col0.Length = 10
        gdhTrgPeriodo_Col0.Mask = "DD/MM/YYYY"
        gdhTrgPeriodo_Col0.Required = True
        gdhTrgPeriodo_Col0.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgPeriodo_VListItem0.Data = "D"
        gdhTrgPeriodo_VListItem0.Text = "D"
        gdhTrgPeriodo_VListItem1.Data = "O"
        gdhTrgPeriodo_VListItem1.Text = "O"
        gdhTrgPeriodo_VListItem2.Data = "S"
        gdhTrgPeriodo_VListItem2.Text = "S"
        gdhTrgPeriodo_Col0.VList.Add(gdhTrgPeriodo_VListItem0)
        gdhTrgPeriodo_Col0.VList.Add(gdhTrgPeriodo_VListItem1)
        gdhTrgPeriodo_Col0.VList.Add(gdhTrgPeriodo_VListItem2)
        gdhTrgPeriodo_Col0.VListDefault = 1
        gdhTrgPeriodo_Col0.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgPeriodo_Col0.Width = 14
        gdhTrgPeriodo_Col0.ZeroIsValid = False
        gdhTrgPeriodo_Col1.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgPeriodo_Col1.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgPeriodo_Col1.Editable = True
        gdhTrgPeriodo_Col1.Header = "Emp."
        gdhTrgPeriodo_Col1.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgPeriodo_Col1.LeaveIfEmpty = True
        gdhTrgPeriodo_Col1.LeaveIfZero = True
        gdhTrgPeriodo_Col1.Length = 3
        gdhTrgPeriodo_Col1.Mask = "###"
        gdhTrgPeriodo_Col1.Required = True
        gdhTrgPeriodo_Col1.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgPeriodo_VListItem3.Data = "N"
        gdhTrgPeriodo_VListItem3.Text = "O"
        gdhTrgPeriodo_VListItem4.Data = "O"
        gdhTrgPeriodo_VListItem4.Text = "S"
        gdhTrgPeriodo_VListItem5.Data = "S"
        gdhTrgPeriodo_VListItem5.Text = "N"
        gdhTrgPeriodo_Col1.VList.Add(gdhTrgPeriodo_VListItem3)
        gdhTrgPeriodo_Col1.VList.Add(gdhTrgPeriodo_VListItem4)
        gdhTrgPeriodo_Col1.VList.Add(gdhTrgPeriodo_VListItem5)
        gdhTrgPeriodo_Col1.VListDefault = 1
        gdhTrgPeriodo_Col1.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgPeriodo_Col1.Width = 5
        gdhTrgPeriodo_Col1.ZeroIsValid = False
        gdhTrgPeriodo_Col2.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgPeriodo_Col2.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgPeriodo_Col2.Editable = True
        gdhTrgPeriodo_Col2.Header = "Linha"
        gdhTrgPeriodo_Col2.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgPeriodo_Col2.Length = 3
        gdhTrgPeriodo_Col2.Mask = "###"
        gdhTrgPeriodo_Col2.Required = True
        gdhTrgPeriodo_Col2.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgPeriodo_VListItem6.Data = "N"
        gdhTrgPeriodo_VListItem6.Text = "N"
        gdhTrgPeriodo_VListItem7.Data = "O"
        gdhTrgPeriodo_VListItem7.Text = "O"
        gdhTrgPeriodo_Col2.VList.Add(gdhTrgPeriodo_VListItem6)
        gdhTrgPeriodo_Col2.VList.Add(gdhTrgPeriodo_VListItem7)
        gdhTrgPeriodo_Col2.VListDefault = 1
        gdhTrgPeriodo_Col2.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgPeriodo_Col2.Width = 6
        gdhTrgPeriodo_Col2.ZeroIsValid = False
        gdhTrgPeriodo_Col3.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgPeriodo_Col3.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgPeriodo_Col3.Editable = True
        gdhTrgPeriodo_Col3.Header = "Per."
        gdhTrgPeriodo_Col3.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgPeriodo_Col3.Length = 3
        gdhTrgPeriodo_Col3.Mask = "###"
        gdhTrgPeriodo_Col3.Required = True
        gdhTrgPeriodo_Col3.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgPeriodo_VListItem8.Data = "N"
        gdhTrgPeriodo_VListItem8.Text = "N"
        gdhTrgPeriodo_VListItem9.Data = "O"
        gdhTrgPeriodo_VListItem9.Text = "O"
        gdhTrgPeriodo_Col3.VList.Add(gdhTrgPeriodo_VListItem8)
        gdhTrgPeriodo_Col3.VList.Add(gdhTrgPeriodo_VListItem9)
        gdhTrgPeriodo_Col3.VListDefault = 1
        gdhTrgPeriodo_Col3.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgPeriodo_Col3.Width = 5
        gdhTrgPeriodo_Col3.ZeroIsValid = False
        gdhTrgPeriodo_Col4.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgPeriodo_Col4.Editable = True
        gdhTrgPeriodo_Col4.Header = "Lotação"
        gdhTrgPeriodo_Col4.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgPeriodo_Col4.Length = 20
        gdhTrgPeriodo_Col4.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgPeriodo_VListItem10.Data = "N"
        gdhTrgPeriodo_VListItem10.Text = "N"
        gdhTrgPeriodo_Col4.VList.Add(gdhTrgPeriodo_VListItem10)
        gdhTrgPeriodo_Col4.VListDefault = 1
        gdhTrgPeriodo_Col4.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgPeriodo_Col4.Width = 16
        gdhTrgPeriodo_Col4.ZeroIsValid = False
        gdhTrgPeriodo_Col5.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgPeriodo_Col5.DataType = SUControls.SUGridColumnDataType.Date
        gdhTrgPeriodo_Col5.Editable = True
        gdhTrgPeriodo_Col5.Header = "Data"
        gdhTrgPeriodo_Col5.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgPeriodo_Col5.Length = 10
        gdhTrgPeriodo_Col5.Mask = "DD/MM/YYYY"
        gdhTrgPeriodo_Col5.Required = True
        gdhTrgPeriodo_Col5.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgPeriodo_VListItem11.Data = "D"
        gdhTrgPeriodo_VListItem11.Text = "D"
        gdhTrgPeriodo_VListItem12.Data = "O"
        gdhTrgPeriodo_VListItem12.Text = "O"
        gdhTrgPeriodo_Col5.VList.Add(gdhTrgPeriodo_VListItem11)
        gdhTrgPeriodo_Col5.VList.Add(gdhTrgPeriodo_VListItem12)
        gdhTrgPeriodo_Col5.VListDefault = 1
        gdhTrgPeriodo_Col5.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgPeriodo_Col5.Width = 14
        gdhTrgPeriodo_Col5.ZeroIsValid = False
        gdhTrgPeriodo_Col6.Alignment = SUControls.SUGridAlignment.Right
        gdhTrgPeriodo_Col6.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgPeriodo_Col6.Editable = True
        gdhTrgPeriodo_Col6.Header = "Emp."
        gdhTrgPeriodo_Col6.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgPeriodo_Col6.Length = 3
        gdhTrgPeriodo_Col6.Mask = "###"
        gdhTrgPeriodo_Col6.Required = True
        gdhTrgPeriodo_Col6.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgPeriodo_VListItem13.Data = "N"
        gdhTrgPeriodo_VListItem13.Text = "O"
        gdhTrgPeriodo_VListItem14.Data = "O"
        gdhTrgPeriodo_VListItem14.Text = "N"
        gdhTrgPeriodo_Col6.VList.Add(gdhTrgPeriodo_VListItem13)
        gdhTrgPeriodo_Col6.VList.Add(gdhTrgPeriodo_VListItem14)
        gdhTrgPeriodo_Col6.VListDefault = 1
        gdhTrgPeriodo_Col6.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgPeriodo_Col6.Width = 5
        gdhTrgPeriodo_Col6.ZeroIsValid = False
        gdhTrgPeriodo_Col7.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgPeriodo_Col7.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgPeriodo_Col7.Editable = True
        gdhTrgPeriodo_Col7.Header = "Linha"
        gdhTrgPeriodo_Col7.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgPeriodo_Col7.Length = 3
        gdhTrgPeriodo_Col7.Mask = "###"
        gdhTrgPeriodo_Col7.Required = True
        gdhTrgPeriodo_Col7.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgPeriodo_VListItem15.Data = "N"
        gdhTrgPeriodo_VListItem15.Text = "N"
        gdhTrgPeriodo_VListItem16.Data = "O"
        gdhTrgPeriodo_VListItem16.Text = "O"
        gdhTrgPeriodo_Col7.VList.Add(gdhTrgPeriodo_VListItem15)
        gdhTrgPeriodo_Col7.VList.Add(gdhTrgPeriodo_VListItem16)
        gdhTrgPeriodo_Col7.VListDefault = 1
        gdhTrgPeriodo_Col7.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgPeriodo_Col7.Width = 6
        gdhTrgPeriodo_Col7.ZeroIsValid = False
        gdhTrgPeriodo_Col8.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgPeriodo_Col8.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgPeriodo_Col8.Editable = True
        gdhTrgPeriodo_Col8.Header = "Per."
        gdhTrgPeriodo_Col8.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgPeriodo_Col8.Length = 3
        gdhTrgPeriodo_Col8.Mask = "###"
        gdhTrgPeriodo_Col8.Required = True
        gdhTrgPeriodo_Col8.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgPeriodo_VListItem17.Data = "N"
        gdhTrgPeriodo_VListItem17.Text = "N"
        gdhTrgPeriodo_VListItem18.Data = "O"
        gdhTrgPeriodo_VListItem18.Text = "O"
        gdhTrgPeriodo_Col8.VList.Add(gdhTrgPeriodo_VListItem17)
        gdhTrgPeriodo_Col8.VList.Add(gdhTrgPeriodo_VListItem18)
        gdhTrgPeriodo_Col8.VListDefault = 1
        gdhTrgPeriodo_Col8.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgPeriodo_Col8.Width = 5
        gdhTrgPeriodo_Col8.ZeroIsValid = False
        gdhTrgPeriodo_Col9.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgPeriodo_Col9.Editable = True
        gdhTrgPeriodo_Col9.Header = "Lotação"
        gdhTrgPeriodo_Col9.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgPeriodo_Col9.Length = 20
        gdhTrgPeriodo_Col9.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgPeriodo_VListItem19.Data = "N"
        gdhTrgPeriodo_VListItem19.Text = "N"
        gdhTrgPeriodo_Col9.VList.Add(gdhTrgPeriodo_VListItem19)
        gdhTrgPeriodo_Col9.VListDefault = 1
        gdhTrgPeriodo_Col9.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgPeriodo_Col9.Width = 14
        gdhTrgPeriodo_Col9.ZeroIsValid = False
        gdhTrgPeriodo_Line0.Columns.Add(gdhTrgPeriodo_Col0)
        gdhTrgPeriodo_Line0.Columns.Add(gdhTrgPeriodo_Col1)
        gdhTrgPeriodo_Line0.Columns.Add(gdhTrgPeriodo_Col2)
        gdhTrgPeriodo_Line0.Columns.Add(gdhTrgPeriodo_Col3)
        gdhTrgPeriodo_Line0.Columns.Add(gdhTrgPeriodo_Col4)
        gdhTrgPeriodo_Line0.Columns.Add(gdhTrgPeriodo_Col5)
        gdhTrgPeriodo_Line0.Columns.Add(gdhTrgPeriodo_Col6)
        gdhTrgPeriodo_Line0.Columns.Add(gdhTrgPeriodo_Col7)
        gdhTrgPeriodo_Line0.Columns.Add(gdhTrgPeriodo_Col8)
        gdhTrgPeriodo_Line0.Columns.Add(gdhTrgPeriodo_Col9)
        Me.trgPeriodo.Layouts.Add(gdhTrgPeriodo_Line0)
        Me.trgPeriodo.LineInsertType = SUControls.SUGridLineInsertType.Last
        Me.trgPeriodo.Location = New System.Drawing.Point(144, 184)
        Me.trgPeriodo.Name = "trgPeriodo"
        Me.trgPeriodo.Size = New System.Drawing.Size(611, 196)
        Me.trgPeriodo.TabIndex = 41
        Me.trgPeriodo.Visible = False
        '
        'trgFaixa
        '
        Me.trgFaixa.AutoRedraw = True
        Me.trgFaixa.Editable = True
        Me.trgFaixa.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgFaixa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFaixa.KeyPreview = True
        gdhTrgFaixa_Col0.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgFaixa_Col0.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgFaixa_Col0.Editable = True
        gdhTrgFaixa_Col0.Header = "Cargo"
        gdhTrgFaixa_Col0.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgFaixa_Col0.LeaveIfEmpty = True
        gdhTrgFaixa_Col0.LeaveIfZero = True
        gdhTrgFaixa_Col0.Length = 4
        gdhTrgFaixa_Col0.Mask = "####"
        gdhTrgFaixa_Col0.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgFaixa_VListItem0.Data = "N"
        gdhTrgFaixa_VListItem0.Text = "N"
        gdhTrgFaixa_VListItem1.Data = "S"
        gdhTrgFaixa_VListItem1.Text = "S"
        gdhTrgFaixa_Col0.VList.Add(gdhTrgFaixa_VListItem0)
        gdhTrgFaixa_Col0.VList.Add(gdhTrgFaixa_VListItem1)
        gdhTrgFaixa_Col0.VListDefault = 1
        gdhTrgFaixa_Col0.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgFaixa_Col0.Width = 7
        gdhTrgFaixa_Col0.ZeroIsValid = False
        gdhTrgFaixa_Col1.Header = "Descrição"
        gdhTrgFaixa_Col1.Length = 0
        gdhTrgFaixa_Col1.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgFaixa_Col1.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgFaixa_Col1.Width = 25
        gdhTrgFaixa_Col1.ZeroIsValid = False
        gdhTrgFaixa_Col2.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgFaixa_Col2.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgFaixa_Col2.Editable = True
        gdhTrgFaixa_Col2.Header = "Nível"
        gdhTrgFaixa_Col2.Length = 4
        gdhTrgFaixa_Col2.Mask = "####"
        gdhTrgFaixa_Col2.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgFaixa_VListItem2.Data = "N"
        gdhTrgFaixa_VListItem2.Text = "N"
        gdhTrgFaixa_Col2.VList.Add(gdhTrgFaixa_VListItem2)
        gdhTrgFaixa_Col2.VListDefault = 1
        gdhTrgFaixa_Col2.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgFaixa_Col2.Width = 7
        gdhTrgFaixa_Col2.ZeroIsValid = False
        gdhTrgFaixa_Col3.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgFaixa_Col3.Editable = True
        gdhTrgFaixa_Col3.Header = "Estr."
        gdhTrgFaixa_Col3.Mask = "#####"
        gdhTrgFaixa_Col3.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgFaixa_VListItem3.Data = "N"
        gdhTrgFaixa_VListItem3.Text = "N"
        gdhTrgFaixa_Col3.VList.Add(gdhTrgFaixa_VListItem3)
        gdhTrgFaixa_Col3.VListDefault = 1
        gdhTrgFaixa_Col3.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgFaixa_Col3.Width = 7
        gdhTrgFaixa_Col3.ZeroIsValid = False
        gdhTrgFaixa_Col4.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgFaixa_Col4.Editable = True
        gdhTrgFaixa_Col4.Header = "Grupo"
        gdhTrgFaixa_Col4.Mask = "#####"
        gdhTrgFaixa_Col4.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgFaixa_VListItem4.Data = "N"
        gdhTrgFaixa_VListItem4.Text = "N"
        gdhTrgFaixa_Col4.VList.Add(gdhTrgFaixa_VListItem4)
        gdhTrgFaixa_Col4.VListDefault = 1
        gdhTrgFaixa_Col4.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgFaixa_Col4.Width = 7
        gdhTrgFaixa_Col4.ZeroIsValid = False
        gdhTrgFaixa_Col5.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgFaixa_Col5.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgFaixa_Col5.Editable = True
        gdhTrgFaixa_Col5.Header = "Seq.Faixa"
        gdhTrgFaixa_Col5.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgFaixa_Col5.Mask = "#####"
        gdhTrgFaixa_Col5.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgFaixa_VListItem5.Data = "N"
        gdhTrgFaixa_VListItem5.Text = "N"
        gdhTrgFaixa_Col5.VList.Add(gdhTrgFaixa_VListItem5)
        gdhTrgFaixa_Col5.VListDefault = 1
        gdhTrgFaixa_Col5.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgFaixa_Col5.Width = 10
        gdhTrgFaixa_Col5.ZeroIsValid = False
        gdhTrgFaixa_Col6.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgFaixa_Col6.Header = "Faixa Salarial"
        gdhTrgFaixa_Col6.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgFaixa_Col6.Length = 0
        gdhTrgFaixa_Col6.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgFaixa_Col6.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgFaixa_Col6.ZeroIsValid = False
        gdhTrgFaixa_Col7.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgFaixa_Col7.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgFaixa_Col7.Editable = True
        gdhTrgFaixa_Col7.Header = "Cargo"
        gdhTrgFaixa_Col7.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgFaixa_Col7.LeaveIfEmpty = True
        gdhTrgFaixa_Col7.LeaveIfZero = True
        gdhTrgFaixa_Col7.Length = 4
        gdhTrgFaixa_Col7.Mask = "####"
        gdhTrgFaixa_Col7.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgFaixa_VListItem6.Data = "N"
        gdhTrgFaixa_VListItem6.Text = "N"
        gdhTrgFaixa_VListItem7.Data = "O"
        gdhTrgFaixa_VListItem7.Text = "O"
        gdhTrgFaixa_Col7.VList.Add(gdhTrgFaixa_VListItem6)
        gdhTrgFaixa_Col7.VList.Add(gdhTrgFaixa_VListItem7)
        gdhTrgFaixa_Col7.VListDefault = 1
        gdhTrgFaixa_Col7.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgFaixa_Col7.Width = 7
        gdhTrgFaixa_Col7.ZeroIsValid = False
        gdhTrgFaixa_Col8.Header = "Descrição"
        gdhTrgFaixa_Col8.Length = 0
        gdhTrgFaixa_Col8.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgFaixa_Col8.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgFaixa_Col8.Width = 25
        gdhTrgFaixa_Col8.ZeroIsValid = False
        gdhTrgFaixa_Col9.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgFaixa_Col9.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgFaixa_Col9.Editable = True
        gdhTrgFaixa_Col9.Header = "Nível"
        gdhTrgFaixa_Col9.Length = 4
        gdhTrgFaixa_Col9.Mask = "####"
        gdhTrgFaixa_Col9.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgFaixa_VListItem8.Data = "N"
        gdhTrgFaixa_VListItem8.Text = "N"
        gdhTrgFaixa_VListItem9.Data = "O"
        gdhTrgFaixa_VListItem9.Text = "O"
        gdhTrgFaixa_Col9.VList.Add(gdhTrgFaixa_VListItem8)
        gdhTrgFaixa_Col9.VList.Add(gdhTrgFaixa_VListItem9)
        gdhTrgFaixa_Col9.VListDefault = 1
        gdhTrgFaixa_Col9.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgFaixa_Col9.Width = 7
        gdhTrgFaixa_Col9.ZeroIsValid = False
        gdhTrgFaixa_Col10.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgFaixa_Col10.Editable = True
        gdhTrgFaixa_Col10.Header = "Estr."
        gdhTrgFaixa_Col10.Mask = "#####"
        gdhTrgFaixa_Col10.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgFaixa_VListItem10.Data = "N"
        gdhTrgFaixa_VListItem10.Text = "N"
        gdhTrgFaixa_VListItem11.Data = "O"
        gdhTrgFaixa_VListItem11.Text = "O"
        gdhTrgFaixa_Col10.VList.Add(gdhTrgFaixa_VListItem10)
        gdhTrgFaixa_Col10.VList.Add(gdhTrgFaixa_VListItem11)
        gdhTrgFaixa_Col10.VListDefault = 1
        gdhTrgFaixa_Col10.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgFaixa_Col10.Width = 7
        gdhTrgFaixa_Col10.ZeroIsValid = False
        gdhTrgFaixa_Col11.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgFaixa_Col11.Editable = True
        gdhTrgFaixa_Col11.Header = "Grupo"
        gdhTrgFaixa_Col11.Mask = "#####"
        gdhTrgFaixa_Col11.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgFaixa_VListItem12.Data = "N"
        gdhTrgFaixa_VListItem12.Text = "N"
        gdhTrgFaixa_VListItem13.Data = "O"
        gdhTrgFaixa_VListItem13.Text = "O"
        gdhTrgFaixa_Col11.VList.Add(gdhTrgFaixa_VListItem12)
        gdhTrgFaixa_Col11.VList.Add(gdhTrgFaixa_VListItem13)
        gdhTrgFaixa_Col11.VListDefault = 1
        gdhTrgFaixa_Col11.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgFaixa_Col11.Width = 7
        gdhTrgFaixa_Col11.ZeroIsValid = False
        gdhTrgFaixa_Col12.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgFaixa_Col12.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgFaixa_Col12.Editable = True
        gdhTrgFaixa_Col12.Header = "Seq.Faixa"
        gdhTrgFaixa_Col12.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgFaixa_Col12.Mask = "#####"
        gdhTrgFaixa_Col12.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgFaixa_VListItem14.Data = "N"
        gdhTrgFaixa_VListItem14.Text = "N"
        gdhTrgFaixa_VListItem15.Data = "O"
        gdhTrgFaixa_VListItem15.Text = "O"
        gdhTrgFaixa_Col12.VList.Add(gdhTrgFaixa_VListItem14)
        gdhTrgFaixa_Col12.VList.Add(gdhTrgFaixa_VListItem15)
        gdhTrgFaixa_Col12.VListDefault = 1
        gdhTrgFaixa_Col12.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgFaixa_Col12.Width = 10
        gdhTrgFaixa_Col12.ZeroIsValid = False
        gdhTrgFaixa_Col13.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgFaixa_Col13.Header = "Faixa Salarial"
        gdhTrgFaixa_Col13.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgFaixa_Col13.Length = 0
        gdhTrgFaixa_Col13.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgFaixa_Col13.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgFaixa_Col13.ZeroIsValid = False
        gdhTrgFaixa_Line0.Columns.Add(gdhTrgFaixa_Col0)
        gdhTrgFaixa_Line0.Columns.Add(gdhTrgFaixa_Col1)
        gdhTrgFaixa_Line0.Columns.Add(gdhTrgFaixa_Col2)
        gdhTrgFaixa_Line0.Columns.Add(gdhTrgFaixa_Col3)
        gdhTrgFaixa_Line0.Columns.Add(gdhTrgFaixa_Col4)
        gdhTrgFaixa_Line0.Columns.Add(gdhTrgFaixa_Col5)
        gdhTrgFaixa_Line0.Columns.Add(gdhTrgFaixa_Col6)
        gdhTrgFaixa_Line0.Columns.Add(gdhTrgFaixa_Col7)
        gdhTrgFaixa_Line0.Columns.Add(gdhTrgFaixa_Col8)
        gdhTrgFaixa_Line0.Columns.Add(gdhTrgFaixa_Col9)
        gdhTrgFaixa_Line0.Columns.Add(gdhTrgFaixa_Col10)
        gdhTrgFaixa_Line0.Columns.Add(gdhTrgFaixa_Col11)
        gdhTrgFaixa_Line0.Columns.Add(gdhTrgFaixa_Col12)
        gdhTrgFaixa_Line0.Columns.Add(gdhTrgFaixa_Col13)
        Me.trgFaixa.Layouts.Add(gdhTrgFaixa_Line0)
        Me.trgFaixa.LineInsertType = SUControls.SUGridLineInsertType.Last
        Me.trgFaixa.Location = New System.Drawing.Point(120, 152)
        Me.trgFaixa.Name = "trgFaixa"
        Me.trgFaixa.Size = New System.Drawing.Size(611, 196)
        Me.trgFaixa.TabIndex = 40
        Me.trgFaixa.Visible = False
        '
        'trgCorr1
        '
        Me.trgCorr1.AutoRedraw = True
        Me.trgCorr1.Editable = True
        Me.trgCorr1.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgCorr1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgCorr1.KeyPreview = True
        gdhTrgCorr1_Col0.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgCorr1_Col0.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgCorr1_Col0.Editable = True
        gdhTrgCorr1_Col0.Header = "País"
        gdhTrgCorr1_Col0.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgCorr1_Col0.LeaveIfEmpty = True
        gdhTrgCorr1_Col0.LeaveIfZero = True
        gdhTrgCorr1_Col0.Length = 3
        gdhTrgCorr1_Col0.Mask = "###"
        gdhTrgCorr1_Col0.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgCorr1_VListItem0.Data = "N"
        gdhTrgCorr1_VListItem0.Text = "O"
        gdhTrgCorr1_VListItem1.Data = "O"
        gdhTrgCorr1_VListItem1.Text = "S"
        gdhTrgCorr1_VListItem2.Data = "S"
        gdhTrgCorr1_VListItem2.Text = "N"
        gdhTrgCorr1_Col0.VList.Add(gdhTrgCorr1_VListItem0)
        gdhTrgCorr1_Col0.VList.Add(gdhTrgCorr1_VListItem1)
        gdhTrgCorr1_Col0.VList.Add(gdhTrgCorr1_VListItem2)
        gdhTrgCorr1_Col0.VListDefault = 1
        gdhTrgCorr1_Col0.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgCorr1_Col0.Width = 7
        gdhTrgCorr1_Col0.ZeroIsValid = False
        gdhTrgCorr1_Col1.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgCorr1_Col1.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgCorr1_Col1.Editable = True
        gdhTrgCorr1_Col1.Header = "UF"
        gdhTrgCorr1_Col1.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgCorr1_Col1.Length = 3
        gdhTrgCorr1_Col1.Mask = "###"
        gdhTrgCorr1_Col1.Required = True
        gdhTrgCorr1_Col1.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgCorr1_VListItem3.Data = "N"
        gdhTrgCorr1_VListItem3.Text = "N"
        gdhTrgCorr1_VListItem4.Data = "O"
        gdhTrgCorr1_VListItem4.Text = "O"
        gdhTrgCorr1_Col1.VList.Add(gdhTrgCorr1_VListItem3)
        gdhTrgCorr1_Col1.VList.Add(gdhTrgCorr1_VListItem4)
        gdhTrgCorr1_Col1.VListDefault = 1
        gdhTrgCorr1_Col1.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgCorr1_Col1.Width = 6
        gdhTrgCorr1_Col1.ZeroIsValid = False
        gdhTrgCorr1_Col2.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgCorr1_Col2.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgCorr1_Col2.Editable = True
        gdhTrgCorr1_Col2.Header = "Cidade"
        gdhTrgCorr1_Col2.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgCorr1_Col2.Mask = "#####"
        gdhTrgCorr1_Col2.Required = True
        gdhTrgCorr1_Col2.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgCorr1_VListItem5.Data = "N"
        gdhTrgCorr1_VListItem5.Text = "N"
        gdhTrgCorr1_VListItem6.Data = "O"
        gdhTrgCorr1_VListItem6.Text = "O"
        gdhTrgCorr1_Col2.VList.Add(gdhTrgCorr1_VListItem5)
        gdhTrgCorr1_Col2.VList.Add(gdhTrgCorr1_VListItem6)
        gdhTrgCorr1_Col2.VListDefault = 1
        gdhTrgCorr1_Col2.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgCorr1_Col2.Width = 9
        gdhTrgCorr1_Col2.ZeroIsValid = False
        gdhTrgCorr1_Col3.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgCorr1_Col3.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgCorr1_Col3.Editable = True
        gdhTrgCorr1_Col3.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgCorr1_Col3.Length = 3
        gdhTrgCorr1_Col3.Mask = "###"
        gdhTrgCorr1_Col3.Required = True
        gdhTrgCorr1_Col3.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgCorr1_VListItem7.Data = "N"
        gdhTrgCorr1_VListItem7.Text = "N"
        gdhTrgCorr1_VListItem8.Data = "O"
        gdhTrgCorr1_VListItem8.Text = "O"
        gdhTrgCorr1_Col3.VList.Add(gdhTrgCorr1_VListItem7)
        gdhTrgCorr1_Col3.VList.Add(gdhTrgCorr1_VListItem8)
        gdhTrgCorr1_Col3.VListDefault = 1
        gdhTrgCorr1_Col3.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgCorr1_Col3.Width = 7
        gdhTrgCorr1_Col3.ZeroIsValid = False
        gdhTrgCorr1_Col4.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgCorr1_Col4.Header = "Descricao"
        gdhTrgCorr1_Col4.Length = 30
        gdhTrgCorr1_Col4.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgCorr1_Col4.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgCorr1_Col4.Width = 17
        gdhTrgCorr1_Col4.ZeroIsValid = False
        gdhTrgCorr1_Col5.Alignment = SUControls.SUGridAlignment.Right
        gdhTrgCorr1_Col5.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgCorr1_Col5.Editable = True
        gdhTrgCorr1_Col5.Header = "País"
        gdhTrgCorr1_Col5.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgCorr1_Col5.Length = 3
        gdhTrgCorr1_Col5.Mask = "###"
        gdhTrgCorr1_Col5.Required = True
        gdhTrgCorr1_Col5.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgCorr1_VListItem9.Data = "N"
        gdhTrgCorr1_VListItem9.Text = "O"
        gdhTrgCorr1_VListItem10.Data = "O"
        gdhTrgCorr1_VListItem10.Text = "N"
        gdhTrgCorr1_Col5.VList.Add(gdhTrgCorr1_VListItem9)
        gdhTrgCorr1_Col5.VList.Add(gdhTrgCorr1_VListItem10)
        gdhTrgCorr1_Col5.VListDefault = 1
        gdhTrgCorr1_Col5.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgCorr1_Col5.Width = 6
        gdhTrgCorr1_Col5.ZeroIsValid = False
        gdhTrgCorr1_Col6.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgCorr1_Col6.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgCorr1_Col6.Editable = True
        gdhTrgCorr1_Col6.Header = "UF"
        gdhTrgCorr1_Col6.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgCorr1_Col6.Length = 3
        gdhTrgCorr1_Col6.Mask = "###"
        gdhTrgCorr1_Col6.Required = True
        gdhTrgCorr1_Col6.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgCorr1_VListItem11.Data = "N"
        gdhTrgCorr1_VListItem11.Text = "N"
        gdhTrgCorr1_VListItem12.Data = "O"
        gdhTrgCorr1_VListItem12.Text = "O"
        gdhTrgCorr1_Col6.VList.Add(gdhTrgCorr1_VListItem11)
        gdhTrgCorr1_Col6.VList.Add(gdhTrgCorr1_VListItem12)
        gdhTrgCorr1_Col6.VListDefault = 1
        gdhTrgCorr1_Col6.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgCorr1_Col6.Width = 6
        gdhTrgCorr1_Col6.ZeroIsValid = False
        gdhTrgCorr1_Col7.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgCorr1_Col7.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgCorr1_Col7.Editable = True
        gdhTrgCorr1_Col7.Header = "Cidade"
        gdhTrgCorr1_Col7.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgCorr1_Col7.Mask = "#####"
        gdhTrgCorr1_Col7.Required = True
        gdhTrgCorr1_Col7.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgCorr1_VListItem13.Data = "N"
        gdhTrgCorr1_VListItem13.Text = "N"
        gdhTrgCorr1_VListItem14.Data = "O"
        gdhTrgCorr1_VListItem14.Text = "O"
        gdhTrgCorr1_Col7.VList.Add(gdhTrgCorr1_VListItem13)
        gdhTrgCorr1_Col7.VList.Add(gdhTrgCorr1_VListItem14)
        gdhTrgCorr1_Col7.VListDefault = 1
        gdhTrgCorr1_Col7.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgCorr1_Col7.Width = 9
        gdhTrgCorr1_Col7.ZeroIsValid = False
        gdhTrgCorr1_Col8.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgCorr1_Col8.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgCorr1_Col8.Editable = True
        gdhTrgCorr1_Col8.HeaderAlign = SUControls.SUGridAlignment.[Default]
        gdhTrgCorr1_Col8.Length = 3
        gdhTrgCorr1_Col8.Mask = "###"
        gdhTrgCorr1_Col8.Required = True
        gdhTrgCorr1_Col8.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgCorr1_VListItem15.Data = "N"
        gdhTrgCorr1_VListItem15.Text = "N"
        gdhTrgCorr1_VListItem16.Data = "O"
        gdhTrgCorr1_VListItem16.Text = "O"
        gdhTrgCorr1_Col8.VList.Add(gdhTrgCorr1_VListItem15)
        gdhTrgCorr1_Col8.VList.Add(gdhTrgCorr1_VListItem16)
        gdhTrgCorr1_Col8.VListDefault = 1
        gdhTrgCorr1_Col8.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgCorr1_Col8.Width = 7
        gdhTrgCorr1_Col8.ZeroIsValid = False
        gdhTrgCorr1_Col9.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgCorr1_Col9.Header = "Descrição"
        gdhTrgCorr1_Col9.Length = 30
        gdhTrgCorr1_Col9.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgCorr1_Col9.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgCorr1_Col9.Width = 11
        gdhTrgCorr1_Col9.ZeroIsValid = False
        gdhTrgCorr1_Line0.Columns.Add(gdhTrgCorr1_Col0)
        gdhTrgCorr1_Line0.Columns.Add(gdhTrgCorr1_Col1)
        gdhTrgCorr1_Line0.Columns.Add(gdhTrgCorr1_Col2)
        gdhTrgCorr1_Line0.Columns.Add(gdhTrgCorr1_Col3)
        gdhTrgCorr1_Line0.Columns.Add(gdhTrgCorr1_Col4)
        gdhTrgCorr1_Line0.Columns.Add(gdhTrgCorr1_Col5)
        gdhTrgCorr1_Line0.Columns.Add(gdhTrgCorr1_Col6)
        gdhTrgCorr1_Line0.Columns.Add(gdhTrgCorr1_Col7)
        gdhTrgCorr1_Line0.Columns.Add(gdhTrgCorr1_Col8)
        gdhTrgCorr1_Line0.Columns.Add(gdhTrgCorr1_Col9)
        Me.trgCorr1.Layouts.Add(gdhTrgCorr1_Line0)
        Me.trgCorr1.LineInsertType = SUControls.SUGridLineInsertType.Last
        Me.trgCorr1.Location = New System.Drawing.Point(104, 128)
        Me.trgCorr1.Name = "trgCorr1"
        Me.trgCorr1.Size = New System.Drawing.Size(611, 196)
        Me.trgCorr1.TabIndex = 39
        Me.trgCorr1.Visible = False
        '
        'cboTabelas
        '
        Me.cboTabelas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTabelas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTabelas.Location = New System.Drawing.Point(221, 27)
        Me.cboTabelas.Name = "cboTabelas"
        Me.cboTabelas.Size = New System.Drawing.Size(173, 21)
        Me.cboTabelas.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTabelas.TabIndex = 28
        '
        'FraDestinoCorr
        '
        Me.FraDestinoCorr.BackColor = System.Drawing.SystemColors.Control
        Me.FraDestinoCorr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraDestinoCorr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraDestinoCorr.Location = New System.Drawing.Point(305, 54)
        Me.FraDestinoCorr.Name = "FraDestinoCorr"
        Me.FraDestinoCorr.Size = New System.Drawing.Size(308, 19)
        Me.FraDestinoCorr.TabIndex = 51
        Me.FraDestinoCorr.TabStop = False
        Me.FraDestinoCorr.Text = "Destino"
        '
        'FramOrigemCorr
        '
        Me.FramOrigemCorr.BackColor = System.Drawing.SystemColors.Control
        Me.FramOrigemCorr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FramOrigemCorr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FramOrigemCorr.Location = New System.Drawing.Point(3, 54)
        Me.FramOrigemCorr.Name = "FramOrigemCorr"
        Me.FramOrigemCorr.Size = New System.Drawing.Size(303, 19)
        Me.FramOrigemCorr.TabIndex = 56
        Me.FramOrigemCorr.TabStop = False
        Me.FramOrigemCorr.Text = "Origem"
        '
        'TrgCorr
        '
        Me.TrgCorr.AutoRedraw = True
        Me.TrgCorr.Editable = True
        Me.TrgCorr.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.TrgCorr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrgCorr.KeyPreview = True
        gdhTrgCorr_Col0.Alignment = SUControls.SUGridAlignment.Right
        gdhTrgCorr_Col0.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgCorr_Col0.Editable = True
        gdhTrgCorr_Col0.Header = "Código"
        gdhTrgCorr_Col0.LeaveIfEmpty = True
        gdhTrgCorr_Col0.LeaveIfZero = True
        gdhTrgCorr_Col0.Length = 0
        gdhTrgCorr_Col0.Mask = "####"
        gdhTrgCorr_Col0.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgCorr_VListItem0.Data = "N"
        gdhTrgCorr_VListItem0.Text = "O"
        gdhTrgCorr_VListItem1.Data = "O"
        gdhTrgCorr_VListItem1.Text = "S"
        gdhTrgCorr_VListItem2.Data = "S"
        gdhTrgCorr_VListItem2.Text = "N"
        gdhTrgCorr_Col0.VList.Add(gdhTrgCorr_VListItem0)
        gdhTrgCorr_Col0.VList.Add(gdhTrgCorr_VListItem1)
        gdhTrgCorr_Col0.VList.Add(gdhTrgCorr_VListItem2)
        gdhTrgCorr_Col0.VListDefault = 1
        gdhTrgCorr_Col0.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgCorr_Col0.Width = 8
        gdhTrgCorr_Col0.ZeroIsValid = False
        gdhTrgCorr_Col1.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgCorr_Col1.Header = "Descrição"
        gdhTrgCorr_Col1.Length = 30
        gdhTrgCorr_Col1.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgCorr_Col1.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgCorr_Col1.Width = 41
        gdhTrgCorr_Col1.ZeroIsValid = False
        gdhTrgCorr_Col2.Alignment = SUControls.SUGridAlignment.Right
        gdhTrgCorr_Col2.DataType = SUControls.SUGridColumnDataType.Integer
        gdhTrgCorr_Col2.Editable = True
        gdhTrgCorr_Col2.Header = "Código"
        gdhTrgCorr_Col2.Length = 4
        gdhTrgCorr_Col2.Mask = "####"
        gdhTrgCorr_Col2.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgCorr_VListItem3.Data = "N"
        gdhTrgCorr_VListItem3.Text = "O"
        gdhTrgCorr_VListItem4.Data = "O"
        gdhTrgCorr_VListItem4.Text = "N"
        gdhTrgCorr_Col2.VList.Add(gdhTrgCorr_VListItem3)
        gdhTrgCorr_Col2.VList.Add(gdhTrgCorr_VListItem4)
        gdhTrgCorr_Col2.VListDefault = 1
        gdhTrgCorr_Col2.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgCorr_Col2.Width = 9
        gdhTrgCorr_Col2.ZeroIsValid = False
        gdhTrgCorr_Col3.Alignment = SUControls.SUGridAlignment.[Default]
        gdhTrgCorr_Col3.Header = "Descrição"
        gdhTrgCorr_Col3.Length = 50
        gdhTrgCorr_Col3.Scrollbar = SUControls.SUGridScrollBar.None
        gdhTrgCorr_Col3.VListStyle = SUControls.SUGridVListStyle.Constant_VListNone
        gdhTrgCorr_Col3.Width = 25
        gdhTrgCorr_Col3.ZeroIsValid = False
        gdhTrgCorr_Line0.Columns.Add(gdhTrgCorr_Col0)
        gdhTrgCorr_Line0.Columns.Add(gdhTrgCorr_Col1)
        gdhTrgCorr_Line0.Columns.Add(gdhTrgCorr_Col2)
        gdhTrgCorr_Line0.Columns.Add(gdhTrgCorr_Col3)
        Me.TrgCorr.Layouts.Add(gdhTrgCorr_Line0)
        Me.TrgCorr.LineInsertType = SUControls.SUGridLineInsertType.Last
        Me.TrgCorr.Location = New System.Drawing.Point(25, 88)
        Me.TrgCorr.Name = "TrgCorr"
        Me.TrgCorr.Size = New System.Drawing.Size(611, 196)
        Me.TrgCorr.TabIndex = 38
        Me.TrgCorr.Visible = False
        '
        'mskcdFiltro
        '
        Me.mskcdFiltro.Caption = "Código da Correspondência:"
        Me.mskcdFiltro.ConsiderNullAsZero = False
        Me.mskcdFiltro.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFiltro.HelpButton = True
        Me.mskcdFiltro.HelpContextID = 195002
        Me.mskcdFiltro.KeyPreview = True
        Me.mskcdFiltro.Location = New System.Drawing.Point(26, 5)
        Me.mskcdFiltro.Mask = "####"
        Me.mskcdFiltro.Name = "mskcdFiltro"
        Me.mskcdFiltro.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdFiltro.Size = New System.Drawing.Size(194, 20)
        Me.mskcdFiltro.TabIndex = 25
        '
        'txtnmFiltro
        '
        Me.txtnmFiltro.ConsiderNullAsZero = False
        Me.txtnmFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmFiltro.KeyPreview = True
        Me.txtnmFiltro.Location = New System.Drawing.Point(222, 4)
        Me.txtnmFiltro.MaxLength = 50
        Me.txtnmFiltro.Name = "txtnmFiltro"
        Me.txtnmFiltro.Size = New System.Drawing.Size(317, 20)
        Me.txtnmFiltro.TabIndex = 26
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.VB6_Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(159, 31)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 17)
        Me.Label5.TabIndex = 58
        Me.Label5.Text = "Tabelas:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picTabs_TabPage3
        '
        Me.picTabs_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage3.Controls.Add(Me.picHistorico)
        Me.picTabs_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage3.Name = "picTabs_TabPage3"
        Me.picTabs_TabPage3.Size = New System.Drawing.Size(649, 308)
        Me.picTabs_TabPage3.TabIndex = 3
        Me.picTabs_TabPage3.Text = "Histórico do Destino"
        '
        'picHistorico
        '
        Me.picHistorico.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.picHistorico.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6_FixedSingle
        Me.picHistorico.Controls.Add(Me.mskCdFuncao)
        Me.picHistorico.Controls.Add(Me.mskCdVinculo)
        Me.picHistorico.Controls.Add(Me.mskCdCargo)
        Me.picHistorico.Controls.Add(Me.mskCdLocal)
        Me.picHistorico.Controls.Add(Me.mskCdFilial)
        Me.picHistorico.Controls.Add(Me.Label12)
        Me.picHistorico.Controls.Add(Me.Label10)
        Me.picHistorico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picHistorico.ForeColor = System.Drawing.SystemColors.Control
        Me.picHistorico.Location = New System.Drawing.Point(4, 4)
        Me.picHistorico.Name = "picHistorico"
        Me.picHistorico.ScaleHeight = 3858.312!
        Me.picHistorico.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picHistorico.ScaleWidth = 9334.775!
        Me.picHistorico.Size = New System.Drawing.Size(634, 271)
        Me.picHistorico.TabIndex = 30
        Me.picHistorico.TabStop = False
        '
        'mskCdFuncao
        '
        Me.mskCdFuncao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdFuncao.Caption = "Código do Cargo da Função:"
        Me.mskCdFuncao.ConsiderNullAsZero = False
        Me.mskCdFuncao.DataType = SUControls.SUMaskDataType.Integer
        Me.mskCdFuncao.DescriptionLength = 36
        Me.mskCdFuncao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFuncao.HelpButton = True
        Me.mskCdFuncao.KeyPreview = True
        Me.mskCdFuncao.Location = New System.Drawing.Point(26, 160)
        Me.mskCdFuncao.Mask = "###"
        Me.mskCdFuncao.Name = "mskCdFuncao"
        Me.mskCdFuncao.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskCdFuncao.Size = New System.Drawing.Size(598, 20)
        Me.mskCdFuncao.TabIndex = 34
        '
        'mskCdVinculo
        '
        Me.mskCdVinculo.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdVinculo.Caption = "Código do Vínculo Empregatício:"
        Me.mskCdVinculo.ConsiderNullAsZero = False
        Me.mskCdVinculo.DataType = SUControls.SUMaskDataType.Integer
        Me.mskCdVinculo.DescriptionLength = 37
        Me.mskCdVinculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdVinculo.HelpButton = True
        Me.mskCdVinculo.KeyPreview = True
        Me.mskCdVinculo.Location = New System.Drawing.Point(2, 128)
        Me.mskCdVinculo.Mask = "##"
        Me.mskCdVinculo.Name = "mskCdVinculo"
        Me.mskCdVinculo.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskCdVinculo.Size = New System.Drawing.Size(623, 20)
        Me.mskCdVinculo.TabIndex = 33
        '
        'mskCdCargo
        '
        Me.mskCdCargo.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdCargo.Caption = "Código do Cargo:"
        Me.mskCdCargo.ConsiderNullAsZero = False
        Me.mskCdCargo.DataType = SUControls.SUMaskDataType.Integer
        Me.mskCdCargo.DescriptionLength = 36
        Me.mskCdCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdCargo.HelpButton = True
        Me.mskCdCargo.KeyPreview = True
        Me.mskCdCargo.Location = New System.Drawing.Point(79, 96)
        Me.mskCdCargo.Mask = "###"
        Me.mskCdCargo.Name = "mskCdCargo"
        Me.mskCdCargo.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskCdCargo.Size = New System.Drawing.Size(545, 20)
        Me.mskCdCargo.TabIndex = 32
        '
        'mskCdLocal
        '
        Me.mskCdLocal.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdLocal.Caption = "Código do Local:"
        Me.mskCdLocal.ConsiderNullAsZero = False
        Me.mskCdLocal.DataType = SUControls.SUMaskDataType.Integer
        Me.mskCdLocal.DescriptionLength = 35
        Me.mskCdLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdLocal.HelpButton = True
        Me.mskCdLocal.KeyPreview = True
        Me.mskCdLocal.Location = New System.Drawing.Point(83, 64)
        Me.mskCdLocal.Mask = "####"
        Me.mskCdLocal.Name = "mskCdLocal"
        Me.mskCdLocal.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskCdLocal.Size = New System.Drawing.Size(541, 20)
        Me.mskCdLocal.TabIndex = 31
        '
        'mskCdFilial
        '
        Me.mskCdFilial.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdFilial.Caption = "Código da Filial:"
        Me.mskCdFilial.ConsiderNullAsZero = False
        Me.mskCdFilial.DataType = SUControls.SUMaskDataType.Integer
        Me.mskCdFilial.DescriptionLength = 36
        Me.mskCdFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFilial.HelpButton = True
        Me.mskCdFilial.KeyPreview = True
        Me.mskCdFilial.Location = New System.Drawing.Point(87, 32)
        Me.mskCdFilial.Mask = "###"
        Me.mskCdFilial.Name = "mskCdFilial"
        Me.mskCdFilial.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskCdFilial.Size = New System.Drawing.Size(537, 20)
        Me.mskCdFilial.TabIndex = 30
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.BackStyle = VBLibrary.VB6BackStyleConstants.VB6_Transparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(16, 100)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(195, 16)
        Me.Label12.TabIndex = 65
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.BackStyle = VBLibrary.VB6BackStyleConstants.VB6_Transparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(16, 66)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(195, 16)
        Me.Label10.TabIndex = 63
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        sbbButtonBarButton1.AccessKey = "G"
        sbbButtonBarButton1.Default = True
        sbbButtonBarButton1.Text = "Grava"
        sbbButtonBarButton2.AccessKey = "E"
        sbbButtonBarButton2.CausesValidation = False
        sbbButtonBarButton2.Default = True
        sbbButtonBarButton2.Enabled = False
        sbbButtonBarButton2.Text = "Exclui"
        sbbButtonBarButton8.AccessKey = "T"
        sbbButtonBarButton8.CausesValidation = False
        sbbButtonBarButton8.Picture = CType(resources.GetObject("SuButtonBarButton8.Picture"), System.Drawing.Image)
        sbbButtonBarButton8.Text = "Transfere"
        sbbButtonBarButton9.AccessKey = "I"
        sbbButtonBarButton9.CausesValidation = False
        sbbButtonBarButton9.Default = True
        sbbButtonBarButton9.Text = "Imprime"
        sbbButtonBarButton10.AccessKey = "L"
        sbbButtonBarButton10.CausesValidation = False
        sbbButtonBarButton10.Default = True
        sbbButtonBarButton10.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(sbbButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBarButton8)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBarButton9)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBarButton10)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(667, 39)
        Me.sbbButtonBar.TabIndex = 55
        '
        'suchkAtivos
        '
        Me.suchkAtivos.BackColor = System.Drawing.SystemColors.Control
        Me.suchkAtivos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.suchkAtivos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.suchkAtivos.Location = New System.Drawing.Point(480, 12)
        Me.suchkAtivos.Name = "suchkAtivos"
        Me.suchkAtivos.Size = New System.Drawing.Size(105, 18)
        Me.suchkAtivos.TabIndex = 22
        Me.suchkAtivos.Text = "&Somente ativos"
        Me.suchkAtivos.UseVisualStyleBackColor = False
        '
        'frmTransferenciaEmpresa
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.Fixed_Single
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(667, 386)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdCancela)
        Me.Controls.Add(Me.pnlaviso1)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.picTabs)
        Me.HelpContextID = 114000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(160, 60)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTransferenciaEmpresa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Transferência entre Empresa"
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.picOpcao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picOpcao.ResumeLayout(False)
        Me.frameInicioValidade.ResumeLayout(False)
        Me.Frame3D5.ResumeLayout(False)
        Me.Frame3D4.ResumeLayout(False)
        CType(Me.MskCdTipoDesligamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskCdTipoAdmissao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D3.ResumeLayout(False)
        CType(Me.txtCdMatriculaIni, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdEmpresa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        Me.Frame3D2.ResumeLayout(False)
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.PicSelecao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PicSelecao.ResumeLayout(False)
        CType(Me.trgLotacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrgFilial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrgMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraSelecao.ResumeLayout(False)
        Me.picTabs_TabPage2.ResumeLayout(False)
        CType(Me.PicCorrespondencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PicCorrespondencia.ResumeLayout(False)
        CType(Me.trgLinhaTrans, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgPeriodo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgFaixa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgCorr1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrgCorr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdFiltro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnmFiltro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage3.ResumeLayout(False)
        CType(Me.picHistorico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picHistorico.ResumeLayout(False)
        CType(Me.mskCdFuncao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdVinculo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdLocal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdFilial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

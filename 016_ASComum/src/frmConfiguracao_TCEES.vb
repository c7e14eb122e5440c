' Configures TCEES settings in a form that forwards its events to a clrConfiguracao_TCEES
' controller, which is created on first use and shares several of the form's controls. The
' controller's glfIntegradoCP and locCaminhoIni values decide whether the CPODBC drive and
' directory pickers are editable. Leaving the year field sets those values. Changing either drive
' pushes the new drive into a controller path.
Imports SULibrary.modSULIB
Imports SUControls

Friend Class frmConfiguracao_TCEES
    Inherits SUControls.SUForm
    Implements SULibrary.ISUFormControlado(Of clrConfiguracao_TCEES)

#Region " Controles Declarações "
    ''' <summary>
    ''' Stays Nothing until the Controlador property first runs, which is why every handler reads
    ''' the property rather than this field.
    ''' </summary>
    Private _controlador As clrConfiguracao_TCEES
    Public ReadOnly Property Controlador As clrConfiguracao_TCEES Implements SULibrary.ISUFormControlado(Of clrConfiguracao_TCEES).Controlador
        Get
            If _controlador Is Nothing Then
                _controlador = CriaAssociaControlador()
            End If
            Return _controlador
        End Get
    End Property
#End Region

#Region " Construtor "
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
#End Region

#Region " Form Methods "
    ''' <summary>
    ''' The controller loads first, so glfIntegradoCP already reflects its state when the pickers
    ''' are locked.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()

        'avalia se é ou não integração com controle de patrimônio
        If Controlador.glfIntegradoCP Then
            Me.dirDiretorioCPODBC.Enabled = False
            Me.drvUnidade.Enabled = False
        End If
    End Sub
#End Region

#Region " Commands "
    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        Controlador.cmdCancela_Click()
    End Sub
    Private Sub cmdOK_Click() Handles cmdOK.Click
        Controlador.cmdOK_Click()
    End Sub
#End Region

#Region " Drive Box "
    ''' <summary>
    ''' If the controller rejects the drive, the picker is reset to the application path so it does
    ''' not keep an unusable value.
    ''' </summary>
    Private Sub drvUnidade_Change() Handles drvUnidade.Change
        Try
            Controlador.dirDiretorioCPODBCPath = Me.drvUnidade.Drive
        Catch ex As Exception
            ' Error 68 alone gets the invalid-drive message, the reset and the refocus. Any other
            ' error shows its translated text and leaves the drive as chosen.
            If Err.Number = 68 Then
                supSMsgBox("Unidade inválida.", 48)
                Me.drvUnidade.Drive = supCaminhoAplicacao()
                supVoltaCampo(drvUnidade)
            Else
                supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Same handling as drvUnidade_Change, but it feeds DirDiretorioIAESEXEPath.
    ''' </summary>
    Private Sub DriveIAESEXE_Change() Handles DriveIAESEXE.Change
        Try
            Controlador.DirDiretorioIAESEXEPath = Me.DriveIAESEXE.Drive
        Catch ex As Exception
            If Err.Number = 68 Then
                supSMsgBox("Unidade inválida.", 48)
                Me.DriveIAESEXE.Drive = supCaminhoAplicacao()
                supVoltaCampo(DriveIAESEXE)
            Else
                supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            End If
        End Try
    End Sub
#End Region

#Region " Form, Mask "
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles MyBase.KeyDown
        Controlador.Form_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Controlador.Form_Unload(Cancel)
    End Sub
    Private Sub mskMaskAno_Leave() Handles mskMaskAno.Leave
        '*--- Verifica se já existe arquivo de Configuração (cpODBC.ini) para o ano em questão
        Controlador.mskMaskAno_Leave()
        ' An empty ini path means the controller found no file for that year, so the user picks
        ' the directory by hand and integration is off.
        If Controlador.locCaminhoIni = String.Empty Then
            Me.dirDiretorioCPODBC.Enabled = True
            Me.drvUnidade.Enabled = True
            Controlador.glfIntegradoCP = False
        Else
            ' The file name is set from the ini path before the file system object's path is
            ' defined. The pickers are then locked.
            Controlador.glfNomeArquivoCPODBC = Controlador.locCaminhoIni
            Controlador.subDefineOCaminhoNoFileSystemObject()
            Me.dirDiretorioCPODBC.Enabled = False
            Me.drvUnidade.Enabled = False
            Controlador.glfIntegradoCP = True

        End If
    End Sub
#End Region

#Region " Controle "
    Public Function CriaAssociaControlador() As clrConfiguracao_TCEES Implements SULibrary.ISUFormControlado(Of clrConfiguracao_TCEES).CriaAssociaControlador
        ' Both strings start empty, so before the first year check an empty locCaminhoIni counts
        ' as no file found.
        Return New clrConfiguracao_TCEES(Me) With {
        .mskMaskAno = Me.mskMaskAno,
        .cmdCancela = Me.cmdCancela,
        .cmdOK = Me.cmdOK,
        .lblNmBanco = Me.lblNmBanco,
        .lblIaesExe = Me.lblIaesExe,
        .lblInfo = Me.lblInfo,
        .glfNomeArquivoCPODBC = "",
        .locCaminhoIni = ""
        }
    End Function
#End Region

End Class

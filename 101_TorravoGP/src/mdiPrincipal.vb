' Main MDI form of the module. On load it registers itself as the main-form provider, runs the
' shared routine initialization, stretches across the screen and sets up the status bar panels. On
' unload it closes both ODBC connections, and when shown it opens the report notice form.
Imports SULibrary
Imports VB6 = VBLibrary.VB6Methods

Partial Class mdiPrincipal

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    '-------------------------------------------------------------------------------
    '   Nome : MDIForm_Load()
    '-------------------------------------------------------------------------------
    '   Objetivo  : Inicialização do display do módulo.
    '
    '   Parametro Entrada   : nenhum
    '------------------------------------
    '   Parametro Saida     : Verdadeiro/Falso
    '------------------------------------
    '
    '-------------------------------------------------------------------------------
    '   Data      :
    '   Programador:
    '-------------------------------------------------------------------------------
    Private Sub MDIForm_Load()

        ' Registering the delegate first makes the form reachable by anything called afterward,
        ' including glbRotinas.Inicializa.
        Try
            ConfiguraMdiPrincipalDelegate(Function() Me)
            ' When initialization fails, load stops before any sizing or status bar setup.
            If Not glbRotinas.Inicializa("GPcetil", 5220100) Then Exit Sub
            VB6.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            Me.Top = 0
            Me.Left = 0
            Me.Width = VB6.Screen6.Width
            ' The requested height is 160 more than the screen height, passed through
            ' supFormHeight rather than set directly.
            supFormHeight(Me, CInt(160 + VB6.Screen6.Height))
            glbnmSistema = "GPcetil - Gestão de Pessoal"
            glbCaption = Me.Caption
            glbHabiltaConsultaDemAtivos = 0

            '   Inicialização do Statusbar
            Me.stbMDI.Panels("Admitidos").Visible = True
            ' At start only the admitted panel is visible, matching glbHabiltaConsultaDemAtivos
            ' set to 0 above.
            Me.stbMDI.Panels("Demitidos").Visible = False
            ' The reference date is shown as a two-digit month, a slash and a four-digit year.
            Me.stbMDI.Panels("DataRef").Text = VB6.Format6(glbDtRef, "mm/yyyy", 0, 0)

            VB6.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            ' The pointer reset above is skipped on an exception, so the hourglass can remain
            ' after an error.
            supTrataErro(Err(), Nothing)
        End Try
    End Sub


    '-------------------------------------------------------------------------------
    '   Nome : MDIForm_Unload()
    '-------------------------------------------------------------------------------
    '   Objetivo  : Fecha o banco de dados aberto pela unidade de desenvolvimento.
    '
    '   Parametro Entrada   : cancel
    '------------------------------------
    '   Parametro Saida     : ----------
    '------------------------------------
    '
    '-------------------------------------------------------------------------------
    '   Data      :
    '   Programador:
    '-------------------------------------------------------------------------------
    Private Sub MDIForm_Unload(ByRef Cancel As Short)
        ' Resume Next keeps a failure closing the company connection from preventing the close of
        ' the main connection.
        On Error Resume Next

        glbDatabaseEmpresaODBC.Close()
        glbDataBaseODBC.Close()
    End Sub

    Private Sub mdiPrincipal_Shown(sender As Object, e As EventArgs)
        ' Mode 0 is the VB6 modeless value, so the notice opens without blocking the main form.
        My.Forms.frmAvisoRelatorio.Show(0, Nothing)
    End Sub
End Class

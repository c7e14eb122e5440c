''' <summary>
''' A modal picker that lists open windows by their Caption, preselects the active one and exposes
''' the user's choice through JanelaSelecionada. ShowDialog fills the list before showing the
''' dialog. OK or a double-click records the selected entry, and a double-click also closes the
''' dialog with OK.
''' </summary>
Friend Class frmJanelasAtivas
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Public Property JanelaSelecionada As clsJanelasAtivas.Janela

    Public Shadows Function ShowDialog(ByVal mdiForms As List(Of clsJanelasAtivas.Janela), ByVal activeForm As VBLibrary.VB6Form) As DialogResult
        CarregarListBox(mdiForms, activeForm)
        Return MyBase.ShowDialog()
    End Function

    Private Sub CarregarListBox(ByVal mdiForms As List(Of clsJanelasAtivas.Janela), ByVal activeForm As VBLibrary.VB6Form)
        lbJanelasAtivas.DataSource = mdiForms
        lbJanelasAtivas.DisplayMember = "Caption"
        Dim janela = mdiForms.FirstOrDefault(Function(x) x.Form Is activeForm)
        ' When the active form is not in the list, the first entry is preselected, so the list
        ' must hold at least one window.
        If janela Is Nothing Then
            janela = mdiForms(0)
        End If
        lbJanelasAtivas.SelectedItem = janela
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Try
            ajustaPropriedadesPadrao(Me)
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        JanelaSelecionada = lbJanelasAtivas.SelectedItem
    End Sub

    Private Sub lbJanelasAtivas_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbJanelasAtivas.DoubleClick
        JanelaSelecionada = lbJanelasAtivas.SelectedItem
        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
End Class

Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports SUControls

''' <summary>
''' The framework's work on a whole data-entry form: clearing it (every field emptied, then the
''' button bar's Limpa), centring, closing, opening a controlled form modally, the keys every
''' form shares, and the questions and checks around saving and deleting (user's permissions,
''' the database error of a transaction, the change log).
''' </summary>
Partial Public Module modSULIB

    Private Function FormDe(ByVal parForm As Object) As Form
        Return TryCast(parForm, Form)
    End Function

    Private Iterator Function Controles(ByVal parRaiz As Control) As IEnumerable(Of Control)
        For Each c As Control In parRaiz.Controls
            Yield c
            If TypeOf c Is SUMask OrElse TypeOf c Is SUGrid OrElse TypeOf c Is SUButtonBar Then Continue For
            For Each filho In Controles(c)
                Yield filho
            Next
        Next
    End Function

    ''' <summary>The form's button bar (the first one), Nothing when it has none.</summary>
    Friend Function BarraDe(ByVal parForm As Form) As SUButtonBar
        If parForm Is Nothing Then Return Nothing
        Return Controles(parForm).OfType(Of SUButtonBar)().FirstOrDefault()
    End Function

    ''' <summary>
    ''' Clears the form: each mask and text box is emptied (with its description), each combo left
    ''' with no choice, each check box unchecked and each grid without rows; then the button bar's
    ''' Limpa runs (the form's own clearing: buttons, next code, focus). The fields' checks stay
    ''' quiet meanwhile.
    ''' </summary>
    Public Sub supLimpaForm(ByVal parForm As Object)
        Dim f = FormDe(parForm)
        If f Is Nothing Then Exit Sub
        glfFormsEmLimpeza.Add(f)
        Try
            For Each c In Controles(f).ToList()
                Select Case True
                    Case TypeOf c Is SUMask
                        Dim m = CType(c, SUMask)
                        m.Clear()
                        If m.Description <> "" Then m.Description = ""
                    Case TypeOf c Is TextBoxBase
                        CType(c, TextBoxBase).Clear()
                    Case TypeOf c Is ComboBox
                        If CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDownList Then CType(c, ComboBox).SelectedIndex = -1 Else CType(c, ComboBox).Text = ""
                    Case TypeOf c Is CheckBox
                        CType(c, CheckBox).CheckState = CheckState.Unchecked
                    Case TypeOf c Is SUGrid
                        CType(c, SUGrid).Rows = 0
                End Select
            Next
            Dim barra = BarraDe(f)
            If barra IsNot Nothing AndAlso barra.Buttons.Any(Function(b) b.Text = "Limpa") Then barra.ButtonExecute("Limpa")
        Finally
            glfFormsEmLimpeza.Remove(f)
        End Try
    End Sub

    ''' <summary>Centres the form in the program's main window (or on the screen).</summary>
    Public Sub supCentralizaForm(ByVal parForm As Object)
        Dim f = FormDe(parForm)
        If f Is Nothing Then Exit Sub
        Dim area = If(f.MdiParent IsNot Nothing, f.MdiParent.ClientRectangle, Screen.FromControl(f).WorkingArea)
        f.StartPosition = FormStartPosition.Manual
        f.Location = New Point(area.Left + Math.Max(0, (area.Width - f.Width) \ 2), area.Top + Math.Max(0, (area.Height - f.Height) \ 2))
    End Sub

    ''' <summary>Closes the form (the active one when none is named).</summary>
    Public Sub supFechaForm(Optional ByVal parForm As Object = Nothing)
        Dim f = If(FormDe(parForm), Form.ActiveForm)
        If f Is Nothing OrElse f.IsDisposed Then Exit Sub
        f.Close()
        If Not f.Modal AndAlso Not f.IsDisposed AndAlso Not f.Visible Then f.Dispose()
    End Sub

    ''' <summary>Makes the form's labels show the form's background through them.</summary>
    Public Sub supTornaLabelTransparente(ByVal parForm As Object)
        Dim f = FormDe(parForm)
        If f Is Nothing Then Exit Sub
        For Each l In Controles(f).OfType(Of Label)()
            l.BackColor = Color.Transparent
        Next
    End Sub

    ''' <summary>Gives the form the program's icon.</summary>
    Public Sub supAtribuiIcone(ByVal parForm As Object)
        Dim f = FormDe(parForm)
        If f Is Nothing Then Exit Sub
        Dim principal = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x IsNot f AndAlso x.Icon IsNot Nothing)
        If principal IsNot Nothing Then f.Icon = principal.Icon
    End Sub

    ''' <summary>The keys every form shares: Enter moves on like Tab (not out of a multi-line
    ''' box or a grid), Esc clears the form through its button bar.</summary>
    Public Sub supForm_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short, ByVal parForm As Object)
        Dim f = FormDe(parForm)
        If f Is Nothing Then Exit Sub
        Select Case CType(KeyCode, Keys)
            Case Keys.Enter
                Dim ativo = f.ActiveControl
                Dim m = TryCast(ativo, SUMask)
                If TypeOf ativo Is SUGrid OrElse TypeOf ativo Is Button OrElse (m IsNot Nothing AndAlso m.MultiLine) OrElse (TypeOf ativo Is TextBoxBase AndAlso CType(ativo, TextBoxBase).Multiline) Then Exit Sub
                f.SelectNextControl(ativo, Shift = 0, True, True, True)
                KeyCode = 0
            Case Keys.Escape
                Dim barra = BarraDe(f)
                If barra IsNot Nothing AndAlso barra.Buttons.Any(Function(b) b.Text = "Limpa") Then
                    barra.ButtonExecute("Limpa")
                    KeyCode = 0
                End If
        End Select
    End Sub

    ''' <summary>Creates a controlled form and its controller, ready to be opened by supAbreFormModal.</summary>
    Public Function supInicializaFormModal(Of TForm As {Form, New}, TControlador)() As TControlador
        Dim f As New TForm()
        Return CType(f, ISUFormControlado(Of TControlador)).Controlador
    End Function

    ''' <summary>Opens the controller's form modally (over the active form) with the caption given.</summary>
    Public Sub supAbreFormModal(ByVal parControlador As SUControlador, Optional ByVal parTitulo As String = "", Optional ByVal parCentraliza As Boolean = True)
        Dim f = FormDe(parControlador.Form)
        If f Is Nothing Then Exit Sub
        If parTitulo <> "" Then f.Text = parTitulo
        If parCentraliza Then f.StartPosition = FormStartPosition.CenterScreen
        Dim dono = Form.ActiveForm
        If dono Is f Then dono = Nothing
        f.ShowDialog(dono)
    End Sub

    ''' <summary>Asks the user to confirm a deletion; True for Yes.</summary>
    Public Function supConfirmaExclusao() As Boolean
        Return supFMsgBox("Confirma a exclusão do registro?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, MsgBoxResult.No) = MsgBoxResult.Yes
    End Function

    ''' <summary>Whether the record on the form may be saved now: the bar's Grava button is on
    ''' (with parExigeBotao) and the user may save in the function that opened the form.</summary>
    Public Function supPermiteGravacao(ByVal parForm As Object, Optional ByVal parSemMensagem As Boolean = False, Optional ByVal parExigeBotao As Boolean = False) As Boolean
        Return Permite(parForm, "Grava", parSemMensagem, parExigeBotao)
    End Function

    ''' <summary>Whether the record on the form may be deleted now (as supPermiteGravacao, for Exclui).</summary>
    Public Function supPermiteExclusao(ByVal parForm As Object, Optional ByVal parSemMensagem As Boolean = False, Optional ByVal parExigeBotao As Boolean = False) As Boolean
        Return Permite(parForm, "Exclui", parSemMensagem, parExigeBotao)
    End Function

    ''' <summary>supPermiteGravacao and supPermiteExclusao under the names 104 gives them.</summary>
    Public Function SUPermiteGravacao(ByVal parForm As Object, Optional ByVal parSemMensagem As Boolean = False, Optional ByVal parExigeBotao As Boolean = False) As Boolean
        Return Permite(parForm, "Grava", parSemMensagem, parExigeBotao)
    End Function

    Public Function SUPermiteExclusao(ByVal parForm As Object, Optional ByVal parSemMensagem As Boolean = False, Optional ByVal parExigeBotao As Boolean = False) As Boolean
        Return Permite(parForm, "Exclui", parSemMensagem, parExigeBotao)
    End Function

    Private Function Permite(ByVal parForm As Object, ByVal parAcao As String, ByVal parSemMensagem As Boolean, ByVal parExigeBotao As Boolean) As Boolean
        Dim barra = BarraDe(FormDe(parForm))
        If barra Is Nothing Then Return True
        If parExigeBotao AndAlso Not barra.ButtonEnabled(parAcao) Then Return False
        Return VerificaPermissao(barra.Menu, parAcao, Not parSemMensagem)
    End Function

    ''' <summary>
    ''' The outcome of a database error inside a save or delete: the transaction is undone; a
    ''' lock or time-out the user wants to retry gives 1 (the caller's Resume runs the statement
    ''' again); otherwise the error is shown and 2 returned (the caller clears the form).
    ''' </summary>
    Public Function supVerificaErro(ByVal parErro As ErrObject) As Integer
        Dim texto = supRetornaErroTraduzido(parErro, True)
        Dim bloqueio = parErro IsNot Nothing AndAlso (parErro.Number = 3260 OrElse parErro.Number = 3218 OrElse parErro.Number = 3186 OrElse
                        texto.IndexOf("deadlock", StringComparison.OrdinalIgnoreCase) >= 0 OrElse texto.IndexOf("timeout", StringComparison.OrdinalIgnoreCase) >= 0 OrElse
                        texto.IndexOf("bloque", StringComparison.OrdinalIgnoreCase) >= 0)
        If bloqueio AndAlso supFMsgBox("O registro está em uso por outro usuário." & vbCrLf & "Tentar novamente?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            Return 1
        End If
        modSUSQL.supRollback()
        supSMsgBox(texto, MsgBoxStyle.Critical)
        Return 2
    End Function

    ''' <summary>Closes the program: every window, then the message loop.</summary>
    Public Sub supEncerraAplicacao()
        For Each f In Application.OpenForms.Cast(Of Form)().Reverse().ToList()
            f.Close()
        Next
        Application.Exit()
    End Sub

    ''' <summary>Opens a file with the program the system associates with it.</summary>
    Public Sub supAbreArquivo(ByVal parForm As Object, ByVal parArquivo As String)
        Try
            Process.Start(New ProcessStartInfo(parArquivo) With {.UseShellExecute = True})
        Catch ex As Exception
            supSMsgBox("Não foi possível abrir o arquivo " & parArquivo & ": " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>Runs a command line (the program, then its arguments); True when it started.</summary>
    Public Function supExecutaShell(ByVal parComando As String, Optional ByVal parJanela As Integer = 1) As Boolean
        Try
            Dim c = If(parComando, "").Trim()
            Dim programa = c, argumentos = ""
            Dim p = c.IndexOf(".EXE ", StringComparison.OrdinalIgnoreCase)
            If p >= 0 Then programa = c.Substring(0, p + 4) : argumentos = c.Substring(p + 5)
            Process.Start(New ProcessStartInfo(programa, argumentos) With {.UseShellExecute = False, .WindowStyle = If(parJanela = 0, ProcessWindowStyle.Hidden, ProcessWindowStyle.Normal)})
            Return True
        Catch ex As Exception
            supSMsgBox("Não foi possível executar " & parComando & ": " & ex.Message, MsgBoxStyle.Exclamation)
            Return False
        End Try
    End Function

End Module

''' <summary>The framework's forms that the programs reach as VB6 default instances.</summary>
Partial Public Module modSUFORMS

    Private _frmConsultaTabela As Formularios.frmConsultaTabela

    ''' <summary>The query window of supConsultaTabela2 (the next one to open: its width may be
    ''' set before).</summary>
    Public ReadOnly Property frmConsultaTabela As Formularios.frmConsultaTabela
        Get
            If _frmConsultaTabela Is Nothing OrElse _frmConsultaTabela.IsDisposed Then _frmConsultaTabela = New Formularios.frmConsultaTabela()
            Return _frmConsultaTabela
        End Get
    End Property

    Private _frmMontaMenus As Formularios.frmMontaMenus

    ''' <summary>The menu-permissions window (VB6's default instance): the systems fill its lists.</summary>
    Public ReadOnly Property frmMontaMenus As Formularios.frmMontaMenus
        Get
            If _frmMontaMenus Is Nothing OrElse _frmMontaMenus.IsDisposed Then _frmMontaMenus = New Formularios.frmMontaMenus()
            Return _frmMontaMenus
        End Get
    End Property

    Private _frmImpressaoFormatacaoDocumento As Formularios.frmImpressaoFormatacaoDocumento

    ''' <summary>The formatted documents' window (VB6's default instance): its service (txtServico)
    ''' is set before it is shown.</summary>
    Public ReadOnly Property frmImpressaoFormatacaoDocumento As Formularios.frmImpressaoFormatacaoDocumento
        Get
            If _frmImpressaoFormatacaoDocumento Is Nothing OrElse _frmImpressaoFormatacaoDocumento.IsDisposed Then _frmImpressaoFormatacaoDocumento = New Formularios.frmImpressaoFormatacaoDocumento()
            Return _frmImpressaoFormatacaoDocumento
        End Get
    End Property

    Private _frmConfiguracoesRelatorio As Formularios.frmConfiguracoesRelatorio

    ''' <summary>The report settings window (VB6's default instance).</summary>
    Public ReadOnly Property frmConfiguracoesRelatorio As Formularios.frmConfiguracoesRelatorio
        Get
            If _frmConfiguracoesRelatorio Is Nothing OrElse _frmConfiguracoesRelatorio.IsDisposed Then _frmConfiguracoesRelatorio = New Formularios.frmConfiguracoesRelatorio()
            Return _frmConfiguracoesRelatorio
        End Get
    End Property

    Private _frmCaminhoArquivo As Formularios.frmCaminhoArquivo

    ''' <summary>The file picker (one open at a time, as VB6's default instance).</summary>
    Public ReadOnly Property frmCaminhoArquivo As Formularios.frmCaminhoArquivo
        Get
            If _frmCaminhoArquivo Is Nothing OrElse _frmCaminhoArquivo.IsDisposed Then _frmCaminhoArquivo = New Formularios.frmCaminhoArquivo()
            Return _frmCaminhoArquivo
        End Get
    End Property

End Module

Namespace Formularios


''' <summary>The framework's file picker: a folder list and the files in it that match Pattern;
''' OK keeps the choice (FileName) and hides the window, Cancel hides it with none.</summary>
Public Class frmCaminhoArquivo
    Inherits Form

    Public ReadOnly lblArquivo As New Label With {.Text = "Arquivo:", .AutoSize = True, .Location = New Point(8, 8)}
    Public ReadOnly lblNmArquivo As New Label With {.AutoSize = False, .Location = New Point(70, 8), .Size = New Size(300, 16)}
    Public ReadOnly dirDiretorio As New SUDirListBox With {.Location = New Point(8, 30), .Size = New Size(200, 220)}
    Public ReadOnly filArquivo As New SUFileListBox With {.Location = New Point(216, 30), .Size = New Size(200, 220)}
    Private ReadOnly cmdOK As New Button With {.Text = "OK", .Location = New Point(254, 258), .Size = New Size(75, 24), .DialogResult = DialogResult.OK}
    Private ReadOnly cmdCancela As New Button With {.Text = "Cancela", .Location = New Point(340, 258), .Size = New Size(75, 24), .DialogResult = DialogResult.Cancel}

    ''' <summary>VB6's Caption: the window's title.</summary>
    Public Property Caption As String
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    Public Sub New()
        Text = "Selecione o arquivo"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(424, 290)
        Controls.AddRange(New Control() {lblArquivo, lblNmArquivo, dirDiretorio, filArquivo, cmdOK, cmdCancela})
        AcceptButton = cmdOK
        CancelButton = cmdCancela
        filArquivo.Path = dirDiretorio.Path
        AddHandler dirDiretorio.Change, Sub() filArquivo.Path = dirDiretorio.Path
        AddHandler filArquivo.SelectedIndexChanged, Sub(s, e) lblNmArquivo.Text = filArquivo.FileName
        AddHandler filArquivo.DoubleClick, Sub(s, e) cmdOK.PerformClick()
        AddHandler cmdCancela.Click, Sub(s, e) filArquivo.SelectedIndex = -1
    End Sub

    ''' <summary>VB6 Show: 1 (modal) waits until the user closes it.</summary>
    Public Overloads Sub Show(ByVal Modal As Integer, Optional ByVal OwnerForm As Object = Nothing)
        If Modal = 1 Then ShowDialog(TryCast(OwnerForm, IWin32Window)) Else Show(TryCast(OwnerForm, IWin32Window))
    End Sub
End Class

End Namespace

' Shows a one-line summary of a process object: its number and year, modality, law abbreviation,
' and expedition and homologation dates. The labels are laid out left to right, and each one is
' placed from the right edge of the label before it. Inicializa must receive the object before the
' labels and tooltip hold values, and the read-only properties return 0 until then. A dropdown
' frame opened by the menu button holds two checkboxes that show or hide the date labels. Each
' choice is saved through clsAmbienteUsuario under a key built from the parent form's name and is
' replayed on Show.
Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6Methods
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports VBLibrary

<ProgId("asPainelProcessoP.asPainelProcesso"), _
 ToolboxItem(True), _
 VB6Object("asPainelProcessoP.asPainelProcesso", TranslateProperties:="Size=Size6")> _
Public Class asPainelProcesso

    ''' <summary>
    ''' Per-user settings store, set up in UserControl_Show and written by zzzGravaPropriedade.
    ''' </summary>
    Private glfAmbienteUsuario As New clsAmbienteUsuario
    Private glfExibeVisualizarEdital As Boolean
    ''' <summary>
    ''' Late-bound process object, Nothing until Inicializa succeeds, so every member read on it is
    ''' resolved at run time.
    ''' </summary>
    Private glfProcesso As Object

    <DllImport("user32", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Private Shared Function SetParent(hWndChild As Integer, hWndNewParent As Integer) As Integer
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property dtAnoProcesso As Short
        Get
            ' Returning 0 when no process has been set lets callers read these properties before
            ' Inicializa without an error.
            If glfProcesso Is Nothing Then
                dtAnoProcesso = 0
            Else
                dtAnoProcesso = glfProcesso.dtAnoProcesso
            End If
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property nrModalidade As Integer
        Get
            If glfProcesso Is Nothing Then
                nrModalidade = 0
            Else
                nrModalidade = glfProcesso.nrModalidade
            End If
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property nrProcesso As Integer
        Get
            If glfProcesso Is Nothing Then
                nrProcesso = 0
            Else
                nrProcesso = glfProcesso.nrProcesso
            End If
        End Get
    End Property

    Public Sub Inicializa(parProcesso As Object)

        Dim vlHomologacao As String = ""

        Try

            ' The type is checked by its name string. On a mismatch, error 65499 goes to the Catch
            ' handler before glfProcesso is assigned, so the previous process and labels stay as
            ' they were.
            If VB6.TypeName6(parProcesso) <> "clsProcessoLicitatorio" Then
                Err.Raise(65499, "Inicializa", "O objeto de inicialização deve ser do tipo clsProcessoLicitatorio.")
            End If

            glfProcesso = parProcesso
            ' An empty homologation date is shown as "-" in both the tooltip and the label.
            vlHomologacao = If(glfProcesso.dtHomologacao = String.Empty, "-", glfProcesso.dtHomologacao)

            ' The tooltip has one line per field, and the object description is wrapped by
            ' zzzFormataDsObjeto into indented lines.
            btnInfo.ToolTipText = "Processo: " & glfProcesso.nrProcesso & "/" & _
                                 glfProcesso.dtAnoProcesso & vbCrLf & _
                                  "Modalidade: " & glfProcesso.nrModalidade & " - " & _
                                 glfProcesso.dsModalidade & " - " & glfProcesso.dsCategoria & vbCrLf & _
                                 "Expedição: " & glfProcesso.dtExpedicao & vbCrLf & _
                                 "Homologação: " & vlHomologacao & vbCrLf & _
                                 "Situação: " & glfProcesso.dsSituacao & vbCrLf & _
                                 "Objeto: " & zzzFormataDsObjeto(glfProcesso.dsObjeto)

            lblProcesso.Caption = glfProcesso.nrProcesso & "/" & glfProcesso.dtAnoProcesso
            ' Each caption label starts 100 units after the right edge of the previous value
            ' label, and its value label sits directly after it. Each Left uses the Width of the
            ' label before it, so this chain must run in this order.
            lblModalidade1.Left = lblProcesso.Left + lblProcesso.Width + 100
            lblModalidade2.Left = lblModalidade1.Left + lblModalidade1.Width
            lblModalidade2.Caption = glfProcesso.nrModalidade & " - " & glfProcesso.dsModalidade

            lblLei.Left = lblModalidade2.Left + lblModalidade2.Width + 100
            lblDescricaoLei.Left = lblLei.Left + lblLei.Width
            lblDescricaoLei.Caption = glfProcesso.ABREVIATURA_LEI_LICITACAO

            lblExpedicao1.Left = lblDescricaoLei.Left + lblDescricaoLei.Width + 100
            lblExpedicao2.Left = lblExpedicao1.Left + lblExpedicao1.Width
            lblExpedicao2.Caption = glfProcesso.dtExpedicao

            lblHomologacao1.Left = lblExpedicao2.Left + lblExpedicao2.Width + 100
            lblHomologacao2.Left = lblHomologacao1.Left + lblHomologacao1.Width
            lblHomologacao2.Caption = vlHomologacao

        Catch ex As Exception

            Call sugTrataErroASComponentes(Err, "Inicializa")

        End Try

    End Sub

    Private Sub btnMenu_Click() Handles btnMenu.Click

        Try

            ' The same button opens the menu frame when hidden and closes it when shown.
            If fraMenu.Visible = False Then
                Call zzzMostraMenu()
            Else
                Call zzzEscondeMenu()
            End If

        Catch ex As Exception

            Call sugTrataErroASComponentes(Err, "btnMenu_Click")

        End Try

    End Sub

    Private Sub chkExpedicao_Click() Handles chkExpedicao.Click

        Try

            ' A checkbox Value of 0 hides both expedition labels and any other value shows them.
            ' The raw Value is saved as text so that Show can restore it with CInt.
            lblExpedicao1.Visible = CBool(chkExpedicao.Value)
            lblExpedicao2.Visible = CBool(chkExpedicao.Value)

            Call zzzGravaPropriedade("dtExpedicao.Visible", CStr(chkExpedicao.Value))
            ' After the visibility change, the homologation labels are moved so they do not leave
            ' a gap.
            Call zzzAtualizaPosicaoControles()

        Catch ex As Exception

            Call sugTrataErroASComponentes(Err, "chkExpedicao_Click")

        End Try

    End Sub

    Private Sub chkHomologacao_Click() Handles chkHomologacao.Click

        Try

            lblHomologacao1.Visible = CBool(chkHomologacao.Value)
            lblHomologacao2.Visible = CBool(chkHomologacao.Value)

            ' Same save-and-relayout sequence as the expedition checkbox, under the key
            ' "dtHomologacao.Visible".
            Call zzzGravaPropriedade("dtHomologacao.Visible", CStr(chkHomologacao.Value))
            Call zzzAtualizaPosicaoControles()

        Catch ex As Exception

            Call sugTrataErroASComponentes(Err, "chkHomologacao_Click")

        End Try

    End Sub

    Private Sub ofbSair_Click() Handles ofbSair.Click

        Try

            ' Closing through this menu entry also moves the frame back into this control.
            Call zzzEscondeMenu()

        Catch ex As Exception

            Call sugTrataErroASComponentes(Err, "ofbSair_Click")

        End Try

    End Sub

    Private Sub UserControl_Click() Handles Me.Click

        Try

            Call zzzEscondeMenu()

        Catch ex As Exception

            ' Errors are reported only at run time; in the designer they are swallowed.
            If Ambient.UserMode Then
                Call sugTrataErroASComponentes(Err, "UserControl_Click")
            End If

        End Try

    End Sub

    Private Sub UserControl_Resize() Handles Me.Resize

        Try

            ' The height is forced back to 350 twips on every resize, so only the width can
            ' change, and the menu button is re-anchored to the new right edge.
            HeightTwips = 350
            Call zzzPosicionaMenu()

        Catch ex As Exception

            If Ambient.UserMode Then
                Call sugTrataErroASComponentes(Err, "UserControl_Resize")
            End If

        End Try

    End Sub

    Private Sub UserControl_Show() Handles Me.Show

        Dim vlNomeObjeto As String

        Try

            ' Saved settings are not loaded in the designer.
            If Not Ambient.UserMode Then Exit Sub

            vlNomeObjeto = zzzRetornaNomeObjeto()

            If vlNomeObjeto <> String.Empty Then

                ' The settings key is "<FormName>.asPainelProcesso". When the parent is not a
                ' VB6Form the name is empty and nothing is loaded.
                glfAmbienteUsuario.Inicializa(clsAmbienteUsuario.Tipo.PainelProcesso, vlNomeObjeto)

                If glfAmbienteUsuario.PosicionaPropriedade(vlNomeObjeto, "dtExpedicao.Visible") Then
                    If glfAmbienteUsuario.vlPropriedade <> String.Empty Then
                        ' An empty saved value leaves the checkbox at its designed state. Calling
                        ' the click handler applies the visibility and layout, and it also writes
                        ' the same value back.
                        chkExpedicao.Value = CInt(glfAmbienteUsuario.vlPropriedade)
                        Call chkExpedicao_Click()
                    End If
                End If

                If glfAmbienteUsuario.PosicionaPropriedade(vlNomeObjeto, "dtHomologacao.Visible") Then
                    If glfAmbienteUsuario.vlPropriedade <> String.Empty Then
                        chkHomologacao.Value = CInt(glfAmbienteUsuario.vlPropriedade)
                        Call chkHomologacao_Click()
                    End If
                End If

            End If

        Catch ex As Exception

            Call sugTrataErroASComponentes(Err, "UserControl_Show")

        End Try

    End Sub

    Private Sub zzzAtualizaPosicaoControles()

        Try

            ' The expedition labels are placed again after the law label. The homologation caption
            ' then follows the expedition value when expedition is visible, or takes its place
            ' when it is hidden. Example: with the law label at Left 2000 and Width 500,
            ' expedition starts at 2600, and a hidden expedition puts homologation at 2600
            ' instead.
            lblExpedicao1.Left = lblDescricaoLei.Left + lblDescricaoLei.Width + 100
            lblExpedicao2.Left = lblExpedicao1.Left + lblExpedicao1.Width

            If lblExpedicao1.Visible Then
                lblHomologacao1.Left = lblExpedicao2.Left + lblExpedicao2.Width + 100
            Else
                lblHomologacao1.Left = lblDescricaoLei.Left + lblDescricaoLei.Width + 100
            End If
            lblHomologacao2.Left = lblHomologacao1.Left + lblHomologacao1.Width

        Catch ex As Exception

            Call sugTrataErroASComponentes(Err, "zzzAtualizaPosicaoControles")

        End Try

    End Sub

    Private Sub zzzEscondeMenu()
        fraMenu.Visible = False
        ' This undoes zzzMostraMenu by returning the frame from the parent's Controls to this
        ' control's.
        If Ambient.UserMode Then
            Controls.Add(fraMenu)
        End If
    End Sub

    Private Function zzzFormataDsObjeto(parDsObjeto As String) As String

        ' The text is cut to 250 characters and broken at spaces into lines of about 50
        ' characters. Each new line starts with CRLF and 14 spaces.
        Const vlcNrCaracteresLinha As Integer = 50
        Const vlcNrCaracteresTotais As Integer = 250

        Dim vlDsObjeto As String
        Dim vlNrPosicao1 As Integer
        Dim vlNrPosicao2 As Integer
        Dim vlNrPosicaoEspaco As Integer
        Dim vlUltimaPosicaoEspa As Integer

        zzzFormataDsObjeto = String.Empty

        Try

            vlDsObjeto = VB.Left(parDsObjeto, vlcNrCaracteresTotais)

            vlNrPosicao1 = 1
            vlNrPosicaoEspaco = VB.InStr(vlNrPosicao1, vlDsObjeto, " ")
            vlUltimaPosicaoEspa = 0

            ' vlNrPosicao1 is the start of the current line and vlUltimaPosicaoEspa is the
            ' previous space. When the next space is more than 50 past the line start, the line is
            ' emitted up to the previous space. Example: with spaces at 30, 48 and 55 and a line
            ' start of 1, 55 - 1 = 54 > 50, so characters 1 to 47 are emitted and the next line
            ' starts at 49.
            Do While vlNrPosicaoEspaco > 0
                If vlNrPosicaoEspaco - vlNrPosicao1 > vlcNrCaracteresLinha Then
                    If zzzFormataDsObjeto <> String.Empty Then
                        zzzFormataDsObjeto = zzzFormataDsObjeto & vbCrLf & VB.Space(14)
                    End If
                    If vlUltimaPosicaoEspa = 0 Then
                        zzzFormataDsObjeto = zzzFormataDsObjeto & VB.Mid(vlDsObjeto, vlNrPosicao1, vlNrPosicaoEspaco - vlNrPosicao1)
                    Else
                        zzzFormataDsObjeto = zzzFormataDsObjeto & VB.Mid(vlDsObjeto, vlNrPosicao1, vlUltimaPosicaoEspa - vlNrPosicao1)
                    End If
                    vlNrPosicao1 = vlUltimaPosicaoEspa + 1
                End If
                vlUltimaPosicaoEspa = vlNrPosicaoEspaco
                vlNrPosicaoEspaco = VB.InStr(vlUltimaPosicaoEspa + 1, vlDsObjeto, " ")
            Loop

            ' The remainder from the current line start to the end becomes the last line. The text
            ' after the final space is not measured, so this line can be longer than 50
            ' characters.
            If VB6.Len6(vlDsObjeto) >= vlUltimaPosicaoEspa And vlUltimaPosicaoEspa - vlNrPosicao1 > 0 Then
                If zzzFormataDsObjeto <> String.Empty Then
                    zzzFormataDsObjeto = zzzFormataDsObjeto & vbCrLf & VB.Space(14)
                End If
                zzzFormataDsObjeto = zzzFormataDsObjeto & VB.Mid(vlDsObjeto, vlNrPosicao1, VB6.Len6(vlDsObjeto) - vlNrPosicao1 + 1)
            End If

            ' Text without spaces produces no line above, so the truncated text is returned
            ' unchanged.
            If zzzFormataDsObjeto = String.Empty Then
                zzzFormataDsObjeto = vlDsObjeto
            End If

        Catch ex As Exception

            Call sugTrataErroASComponentes(Err, "zzzFormataDsObjeto")

        End Try

    End Function

    Private Sub zzzGravaPropriedade(parnmPropriedade As String, parvlPropriedade As String)

        Dim vlNomeObjeto As String

        Try

            vlNomeObjeto = zzzRetornaNomeObjeto()

            ' Nothing is saved when the parent is not a VB6Form or when the settings store cannot
            ' position the property.
            If vlNomeObjeto <> String.Empty Then
                If glfAmbienteUsuario.PosicionaPropriedade(vlNomeObjeto, parnmPropriedade) Then
                    glfAmbienteUsuario.vlPropriedade = parvlPropriedade
                    glfAmbienteUsuario.Grava()
                End If
            End If

        Catch ex As Exception

            Call sugTrataErroASComponentes(Err, "zzzGravaPropriedade")

        End Try

    End Sub

    Private Sub zzzMostraMenu()

        ' The position is computed in the parent's coordinates by adding this control's Extender
        ' offset. The frame sits 30 units below the button with its right edge aligned to the
        ' button's right edge.
        fraMenu.Top = Extender.Top + btnMenu.Top + btnMenu.Height + 30
        fraMenu.Left = Extender.Left + btnMenu.Left + btnMenu.Width - fraMenu.Width

        If Ambient.UserMode Then
            ' The frame is moved into the parent and brought to front so it draws over sibling
            ' controls instead of being clipped to this control's fixed 350-twip height.
            Parent.Controls.Add(fraMenu) : fraMenu.BringToFront()
        End If

        fraMenu.Visible = True

    End Sub

    Private Sub zzzPosicionaMenu()
        ' This keeps the menu button 30 twips from the right edge.
        btnMenu.Left = Me.WidthTwips - btnMenu.Width - 30
    End Sub

    Private Function zzzRetornaNomeObjeto() As String

        Try

            ' Only a VB6Form parent gives a key. Any other container, or any error here, gives an
            ' empty string, which turns off settings load and save.
            If TypeOf Parent Is VB6Form Then
                zzzRetornaNomeObjeto = Parent.Name & ".asPainelProcesso"
            Else
                zzzRetornaNomeObjeto = String.Empty
            End If

        Catch ex As Exception

            zzzRetornaNomeObjeto = String.Empty

        End Try

    End Function

End Class

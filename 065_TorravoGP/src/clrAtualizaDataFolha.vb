' Lets the user move the payroll competence date forward and saves it to the company record.
' Form_Load fills the month/year mask, and mskDtInicio_Leave checks it and turns on the Grava
' button; a calendar popup can fill it too. sbbButtonBar_Grava then refuses to run while any other
' module window is open (checked through Verifica_Modulo_Ativo), or when the new month is not
' after the latest financial-record competence. It then updates EMPRESA, writes two history dates
' through clsHistorico, and refreshes the global reference date and status bar. After a refused or
' failed save, AtualizaForm turns Grava off again, so the field has to be left again before the
' next try.
Option Strict Off
Option Explicit On

Imports GP.Global
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports GP.Toast

Public Class clrAtualizaDataFolha
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Date being saved: first the converted mask text, then rebuilt as the first day of that month
    ''' before the UPDATE and the history writes.
    ''' </summary>
    Dim LocNovaData As Date
    ''' <summary>
    ''' Created only after the EMPRESA update commits, and set to Nothing when a history write
    ''' fails.
    ''' </summary>
    Dim glfHistorico As clsHistorico
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskDtInicio As SUControls.ISUMask

    Public Sub sbbButtonBar_Grava()

        Dim RdoAux As DAORecordset
        Dim lPIDM As String = ""

        Try

            ' Option Strict Off lets the mask's formatted month/year text convert implicitly to a
            ' Date; text that cannot convert throws and is handled by the Catch below.
            LocNovaData = mskDtInicio.FormattedText

            ' The characters of the main window caption from position 18 onward become the suffix
            ' of every window title searched for. The function returns -1 when a window is found,
            ' which equals True, so the comparison holds.
            If Verifica_Modulo_Ativo(Trim(Mid(mdiPrincipal.Caption, 18))) = True Then

                MsgBox6("Não é possível atualizar a data de competência da folha se algum de seus módulos continua ativo. Feche-os e tente novamente.", vbCritical + vbOKOnly, "Mensagem")

                Call AtualizaForm()

                Exit Sub

            End If

            ' If this or the EMPRESA query below fails, the empty Then branch drops through to
            ' LocErro, which shows the generic error.
            If Not supCreateRecordset(" SELECT * FROM FUNCIONARIO ", 0, glbDataBaseEmpresa,
                  glbDatabaseEmpresaODBC, TipoRecordset.rdOpenKeyset, glbPlataforma, RdoAux) Then
            Else
                If Not RdoAux.EOF Then
                    RdoAux.Close()
                    ' The new date is checked against the latest competence in FICHAFINANCEIRA
                    ' only when the FUNCIONARIO table has at least one row.
                    If Not supCreateRecordset(" SELECT MAX(FICHAFINANCEIRA.dtCompetencia)AS Data " &
                                         " FROM FICHAFINANCEIRA", 0, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC, TipoRecordset.rdOpenKeyset, glbPlataforma, RdoAux) Then
                        GoTo LocErro
                    Else
                        If Not RdoAux.EOF Then
                            ' The new date must be strictly later than the latest competence. If
                            ' the newest record falls on the first of a given month, entering that
                            ' same month is refused.
                            If RdoAux("Data").Value >= LocNovaData Then
                                supSMsgBox("A data informada não pode ser menor ou igual que a data de competência da Ficha Financeira." &
                                       Chr(13) & "Processo cancelado.", vbExclamation + vbOKOnly)
                                Call AtualizaForm()
                                RdoAux.Close()
                                Exit Sub
                            End If
                        Else
                            RdoAux.Close()
                            Exit Sub
                        End If
                    End If

                End If

                ' The company row must exist before the update, because the UPDATE alone would
                ' give no sign that no row matched.
                If Not supCreateRecordset("SELECT * FROM EMPRESA", 0,
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenKeyset, glbPlataforma, RdoAux) Then

                Else

                    If RdoAux.EOF Then
                        supSMsgBox("Não existe Tabela de Empresa", vbExclamation + vbOKOnly)
                        RdoAux.Close()
                        Call AtualizaForm()
                        Exit Sub
                    Else
                        RdoAux.Close()
                        ' The transaction covers only the EMPRESA update. It is committed before
                        ' the two history writes, so a failure in those does not undo DtFolha.
                        supBeginTrans()
                        ' Puts "01/" in front of the month and year taken from the entered value
                        ' and assigns the result back to the Date field, so the stored competence
                        ' sits on day one.
                        LocNovaData = "01/" & Format6(LocNovaData, "mm,yyyy", 0, 0)

                        ' The date goes in as a #mm/dd/yyyy# literal, which is month-first
                        ' whatever the display format. There is no WHERE clause, so every EMPRESA
                        ' row gets the same DtFolha.
                        If Not supCreateRecordset(
                            "UPDATE EMPRESA SET " &
                            "DtFolha = #" & Format6(LocNovaData, "mm/dd/yyyy", 0, 0) & "#", 0,
                            glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            TipoRecordset.rdExecDirect, glbPlataforma) Then
                            ' After the rollback, control falls through to LocErro and the error
                            ' message.
                            supRollback()
                        Else
                            supCommitTrans()

                            'Salva data de início da NBCASP
                            glfHistorico = New clsHistorico
                            ' The history methods take the date as a string, converted here from
                            ' the Date field.
                            lPIDM = LocNovaData
                            If Not glfHistorico.NBCASPData_Grava(lPIDM) Then
                                supSMsgBox("Não foi possível atualizar a data de início da NBCASP." &
                                       Chr(13) & "Processo cancelado.", vbExclamation + vbOKOnly)
                                glfHistorico = Nothing
                                Call AtualizaForm()
                                Exit Sub
                            Else
                                'Salva data de bloqueio
                                If Not glfHistorico.DataBloqueio_Grava(lPIDM) Then
                                    supSMsgBox("Não foi possível atualizar a data de início da NBCASP." &
                                           Chr(13) & "Processo cancelado.", vbExclamation + vbOKOnly)
                                    glfHistorico = Nothing
                                    Call AtualizaForm()
                                    Exit Sub
                                Else
                                    ' Only after both history writes succeed is the session's
                                    ' reference date replaced and the status bar panel shown as
                                    ' mm/yyyy. The form then closes.
                                    glbDtRef = LocNovaData
                                    mdiPrincipal.stbMDI.Panels("DataRef").Text = Format6(glbDtRef, "mm/yyyy", 0, 0)
                                    MsgBox6("Data de competência da folha alterada com sucesso.", vbOKOnly + vbExclamation, Nothing)
                                    Call AtualizaForm()
                                    supFechaForm(MyBase.Form)
                                    Exit Sub
                                End If
                            End If

                        End If

                    End If

                End If

            End If

' Reached by the GoTo or by falling through after a failed query or rollback. Every successful
' path exits before this label.
LocErro:
            ' Puts the pointer back in case an earlier step left it busy.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supSMsgBox("Ocorreu erro no processo." & vbCr & ErrorToString(), vbExclamation + vbOKOnly)

            Call AtualizaForm()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Used after each refusal or failure. It disables Grava and returns focus to the date mask, so
    ''' mskDtInicio_Leave must validate the field again before another save.
    ''' </summary>
    Private Sub AtualizaForm()

        sbbButtonBar.Buttons("Grava").Enabled = False

        supVoltaCampo(mskDtInicio)

    End Sub

    ''' <summary>
    ''' Checks each other module's main window by its exact title, "GP - " + module name + " - " +
    ''' trimmed caption, using FindWindow with no class name. The result starts at 0 and is set to
    ''' -1 on any match. It never exits early, so all titles are checked every time.
    ''' </summary>
    Function Verifica_Modulo_Ativo(pCaption As String, Optional PViradaMensal As Short = 0) As Short

        Dim Titulo As String
        Dim Pai As String

        Titulo = "GP - Gestão de Pessoal"
        Pai = "GP - "

        Verifica_Modulo_Ativo = 0

        ' Built from scratch on every title, so the value set at the start is never used in a
        ' search.
        Titulo = Pai & "Tabelas - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "Lotação - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "Verbas - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "Pessoa - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "Contratos - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "Contratos Relatórios - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "Cadastro Variável - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "Folha de Pagamento - " & Trim(pCaption)
        ' Not works bit by bit on a Short. With the default 0, Not gives -1 and the payroll window
        ' is checked; with -1 it gives 0 and the check is skipped. With 1 it gives -2, which still
        ' counts as true, so the check runs.
        If Not PViradaMensal Then
            If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1
        End If

        Titulo = Pai & "Cargos e Salários - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "Décimo Terceiro Salário - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "Férias - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "Movimento - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "Movimento Importação - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "Rescisão - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "Rotinas Mensais - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "Rotinas Anuais - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "Rotinas PIS - PASEP - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "Integração Contábil - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "Líquido a Pagar - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "Tribunal Contas - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "Fundo Previdência - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "Gerador de Relatórios - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "Vale Transporte - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "Benefícios por Tempo De Serviço - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "Entidade Externa - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "Eventos - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "Provisão - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "Ato Legal e Efetividade - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "Transferência - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "Segurança e Medicina do Trabalho - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "Customizado - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "Movimentação de Pessoal - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "Avaliação de Desempenho - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "Formatação de Documentos - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "Margem Consignável - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "Integração Contábil Novo - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

        Titulo = Pai & "eSocial - " & Trim(pCaption)
        If FindWindow(vbNullString, Titulo) Then Verifica_Modulo_Ativo = -1

    End Function

    ''' <summary>
    ''' Whatever the field held is first replaced with the session reference month, or the current
    ''' month if none is set. The calendar then opens on the first day of that month.
    ''' </summary>
    Public Sub mskDtInicio_ButtonClick()
        Try

            DoEvents6()

            If glbDtRef = "" Then
                mskDtInicio.Text = Format6(Now, "mm/yyyy", 0, 0)
            Else
                mskDtInicio.Text = Format6(glbDtRef, "mm/yyyy", 0, 0)
            End If

            glbdtCalendario = Format6("01/" & mskDtInicio.FormattedText, "dd/mm/yyyy", 0, 0)
            ' The popup position is set only on the desktop. Its offsets come from the mask's
            ' position plus the form's position.
            If supAmbienteDesktop() Then
                glbTopCalendario = CObj(mskDtInicio).Top + CObj(MyBase.Form).Top + 1600
                glbLeftCalendario = CObj(mskDtInicio).Left + CObj(MyBase.Form).Left - 100
            End If
            ' The 1 shows the calendar modally, so glbdtCalendario is read only after it closes.
            GPForms.frmCalendario.Show(1, Nothing)

            ' A value of "0" is treated as "no date chosen" and leaves the mask showing the month
            ' set above.
            If glbdtCalendario = "0" Then
                supVoltaCampo(mskDtInicio)
            Else
                mskDtInicio.Text = Format6(glbdtCalendario, "mm/yyyy", 0, 0)
                supVoltaCampo(mskDtInicio)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Load()

        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            supTornaLabelTransparente(MyBase.Form)

            ' The field starts on the current reference month. Grava stays off until
            ' mskDtInicio_Leave accepts a value.
            mskDtInicio.Text = Format6(glbDtRef, "mm/yyyy", 0, 0)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ajustaPropriedadesPadrao(MyBase.Form)
            sbbButtonBar.Buttons("Grava").Enabled = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskDtInicio_Enter()

        Try

            ' Fills an empty field on focus, using the same source rule as the calendar button.
            If mskDtInicio.Text = "" Then
                If glbDtRef = "" Then
                    mskDtInicio.Text = Format6(Now, "mm/yyyy", 0, 0)
                Else
                    mskDtInicio.Text = Format6(glbDtRef, "mm/yyyy", 0, 0)
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskDtInicio_Leave()

        Try

            ' A non-empty value must pass the shared date validation and must also form a valid
            ' date with "01/" added in front. Either failure disables Grava and keeps focus on the
            ' field.
            If mskDtInicio.FormattedText <> "" Then
                If Not ValidaData_Suplementar(mskDtInicio, "", True) Then
                    sbbButtonBar.Buttons("Grava").Enabled = False
                    supVoltaCampo(mskDtInicio)
                    Exit Sub
                Else
                    If Not IsDate6("01/" & mskDtInicio.FormattedText) Then
                        supSMsgBox("Data inválida " & mskDtInicio.Text, vbCritical + vbOKOnly)
                        sbbButtonBar.Buttons("Grava").Enabled = False
                        supVoltaCampo(mskDtInicio)
                        Exit Sub
                    End If
                End If
            Else
                ' An empty field turns Grava on only if supCampoPreenchido accepts it.
                If Not supCampoPreenchido(mskDtInicio) Then
                    sbbButtonBar.Buttons("Grava").Enabled = False
                    supVoltaCampo(mskDtInicio)
                    Exit Sub
                End If
            End If

            ' Reached only when every check above has passed. This is the only place that turns
            ' Grava on.
            sbbButtonBar.Buttons("Grava").Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The base controller receives the form, and MyBase.Form is used later for positioning, label
    ''' setup and closing.
    ''' </summary>
    Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class

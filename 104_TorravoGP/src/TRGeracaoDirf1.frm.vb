' Builds the RRA records of a DIRF person, handles the third-party selection controls and routes
' toolbar events for the DIRF generation screen. Both RRA routines load a topic query into the
' shared glfSelecaoRRA container, emit the RRA and BPFRRA identifiers, then call
' subGeraIdentificadorRRA once per code in a fixed order, and release the container afterwards.
' Flags such as glfAbriuConsultaTerceiros, glfCancela and glfMantemFormAberto carry state between
' these event handlers and the rest of the class.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Partial Public Class clrGeracaoDirf
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Checks the DIRF table named by glfNomeTabelaDirf and DIRFACERTO for any topic 6 row before
    ''' emitting the RRA identifiers.
    ''' </summary>
    Private Sub subMontaRRA_ANT()

        Try

            Dim lngLoop As Integer
            Dim iLinha As Integer

            Dim SQL As String
            Dim NumRegRRASel As Integer
            Dim SQLAux As String

            '# SE FOR DIRFACERTO NAO CARREGA DADOS ABAIXO

            If snpDirf("sqContrato").Value = 9999 Then
                ' Leaving here runs no query, so glfSelecaoRRA is left as it was.
                Exit Sub
            End If

            Call Format6(snpDirf("nrCPF").Value, (String6(10, "#") & "0"), 0, 0)

            Dim cdPessoa As Integer
            cdPessoa = CInt(snpDirf("cdPessoa").Value)
            ' The query is an existence test only: TOP 1 over the union returns at most one row,
            ' and its cdMatricula value is never read.
            SQL = String.Format("SELECT TOP 1 *" & vbNewLine &
                    "                FROM (" & vbNewLine &
                    "                " & vbTab & "SELECT " & vbNewLine &
                    "                        DirfValor.cdMatricula AS CdMatricula" & vbNewLine &
                    "                " & vbTab & "FROM {0} AS DirfValor" & vbNewLine &
                    "                " & vbTab & "WHERE cdTopico = 6" & vbNewLine &
                    "                " & vbTab & "UNION" & vbNewLine &
                    "                " & vbTab & "SELECT " & vbNewLine &
                    "                        DIRFACERTO.cdMatricula AS CdMatricula" & vbNewLine &
                    "                " & vbTab & "FROM DIRFACERTO AS DIRFACERTO" & vbNewLine &
                    "                " & vbTab & "WHERE cdTopico = 6) tbSelecaoRRA", glfNomeTabelaDirf)
            glfSelecaoRRA = New clsContainer
            Call CarregaSQL_GPEmpresa(SQL, glfSelecaoRRA)

            '# SE NAO TIVER RRA PULA PARA PROXIMA PESSOA

            If glfSelecaoRRA.EOF Then
                ' The container is cleared on both paths so the topic query below starts from a
                ' new one.
                glfSelecaoRRA = Nothing
                Exit Sub
            End If
            glfSelecaoRRA = Nothing

            subMontaIdentificadorRRA()
            subMontaIdentificadorBPFRRA()

            SQL = funMontaSQLTopicosRRA(cdPessoa)

            glfSelecaoRRA = New clsContainer
            Call CarregaSQL_GPEmpresa(SQL, glfSelecaoRRA)

            ' Each code is paired with a fixed number; here RTPA is emitted whatever the base
            ' year, unlike in subMontaRRA.
            subGeraIdentificadorRRA("RTRT", 1)
            subGeraIdentificadorRRA("RTPO", 3)
            subGeraIdentificadorRRA("RTPA", 4)
            subGeraIdentificadorRRA("RTIRF", 5)
            subGeraIdentificadorRRA("RIMOG", 6)
            subGeraIdentificadorRRA("DAJUD", 2)
            subGeraIdentificadorRRA("QTMESES", 7)

            glfSelecaoRRA = Nothing

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub subMontaRRA()

        Try

            Dim iLinha As Integer
            Dim SQL As String
            Dim NumRegRRASel As Integer

            SQL = funMontaSQLTopicosRRA(glfDirf.FieldByName("cdPessoa").AsInteger)

            glfSelecaoRRA = New clsContainer

            ' The first record seeds the company, so it never triggers a reopen. For example, if
            ' the field is 0 and the record's company is 3, it becomes 3 and the comparison below
            ' is equal; a later record of company 5 calls AbreEmpresaProcessa.
            If (glfCdEmpresaOutra = 0) Then
                glfCdEmpresaOutra = CShort(glfDirf.FieldByName("cdEmpresa").AsInteger)
            End If

            If glfCdEmpresaOutra <> glfDirf.FieldByName("cdEmpresa").AsInteger Then
                Call AbreEmpresaProcessa()
                ' On an access error the routine ends with glfSelecaoRRA created but not loaded.
                If glfErroAcesso Then
                    Exit Sub
                End If
            End If

            Call CarregaSQL_GPEmpresa(SQL, glfSelecaoRRA)

            ' The container is released before leaving, so no half-used selection remains when the
            ' person has no RRA to generate.
            If funVerificaGeracaoRRAPessoa() = False Then
                glfSelecaoRRA = Nothing
                Exit Sub
            End If

            ' Returns the cursor to the first row before the identifier routines read it.
            Call glfSelecaoRRA.MoveFirst()

            subMontaIdentificadorRRA()
            subMontaIdentificadorBPFRRA()

            subGeraIdentificadorRRA("RTRT", 1)
            subGeraIdentificadorRRA("RTPO", 3)

            'Posterior a 2018 v4.0
            If glfAnoBase >= 2018 Then
                If Not glfTemIdentificadorRTINFPA Then
                    funMontaIdentificadorINFPA_RRA("INFPA", False)
                End If
            End If

            subGeraIdentificadorRRA("RTIRF", 5)
            subGeraIdentificadorRRA("RIMOG", 6)

            subGeraIdentificadorRRA("DAJUD", 2)
            subGeraIdentificadorRRA("QTMESES", 7)

            'Anterior a 2018
            If glfAnoBase < 2018 Then
                subGeraIdentificadorRRA("RTPA", 4)
            End If

            glfSelecaoRRA = Nothing

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub chkTerceiros_Enter()

        Try

            sbbButtonBar.Buttons.Item("Gera").Enabled = True
            sbbButtonBar.Buttons.Item("Seleciona").Enabled = True

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Shows one of the two selection forms modally, and keeps glfAbriuConsultaTerceiros true only
    ''' while that form is open.
    ''' </summary>
    Private Sub chkTerceiros_Leave()

        Try

            If Not supValidaCampo(OptSelecionarTerceirosi0) Then
                Exit Sub
            End If
            glfAbriuConsultaTerceiros = False
            If OptSelecionarTerceirosi0.Value Then
                glfAbriuConsultaTerceiros = True
                glbSelecaoAutonomo.inTipoEntidade = 1
                GPForms.frmSelecionaEntidade.Show(1, Nothing)
                glfAbriuConsultaTerceiros = False
            ElseIf OptSelecionarTerceirosi1.Value Then
                glfAbriuConsultaTerceiros = True
                glbSelecaoAutonomo.inTipoEntidade = 1
                frmSelecionaEntidadeCP.Show(1, Nothing)
                glfAbriuConsultaTerceiros = False
            Else
                ' With neither option chosen, the entity type is reset to 0.
                glbSelecaoAutonomo.inTipoEntidade = 0
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Both options are cleared first. When the box is checked, only option 0 is made visible and
    ''' imported payments are read; when unchecked, both options are hidden.
    ''' </summary>
    Public Sub ChkTerceirosCP_Click()

        Try

            OptSelecionarTerceirosi1.Value = False
            OptSelecionarTerceirosi0.Value = False

            If ChkTerceirosCP.Value <> 0 Then
                OptSelecionarTerceirosi0.Visible = True
                Call LEITURAPAGAMENTOSIMPORTADOSCP()
            Else
                OptSelecionarTerceirosi1.Visible = False
                OptSelecionarTerceirosi0.Visible = False
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub


    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        Try

            If glfMantemFormAberto = True Then
                ' A nonzero Cancel keeps the form from unloading while glfMantemFormAberto is set.
                Cancel = -1
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub sbbButtonBar_Imprime()

        Try

            Call CmdEtiqueta_Click()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub txtNMArquivo_ButtonClick()

        Dim Msg As Integer
        Dim EdtMask As String
        Dim EdtTxt As String
        Dim Titulo As String
        Dim EdtSel As Short
        Dim EdtFlt As String

        Try

            ' Ignores the file button while a third-party selection form is open.
            If glfAbriuConsultaTerceiros Then
                Exit Sub
            End If

            Msg = 2048
            EdtMask = "TXT"
            EdtTxt = glfTxtNomeArq
            Titulo = "Nome do Arquivo da DIRF "
            EdtSel = 1
            EdtFlt = "Arquivo DIRF (Dirf*.*)"
            Dim EdtFlg As Short = 1

            ' The drive is the first two characters of the current directory; for example,
            ' "C:\Dados" gives "C:".
            glfDrive = Left(CStr(CurDir6("")), 2)
            glfNmDiretorio = CStr(CurDir6(""))

            ' If the dialog is cancelled the field is cleared; otherwise it takes the file chosen
            ' in the cmd dialog.
            If Not Seleciona_Arquivo(Msg, EdtMask, EdtTxt, Titulo, EdtSel, EdtFlt, EdtFlg) Then
                txtNMArquivo.Clear()
            Else
                txtNMArquivo.Text = cmd.FileName
            End If

            Call supVoltaCampo(txtNMArquivo)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try

            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
                Case "Gera"
                    cmdGera_Click()
            End Select

        Catch ex As Exception

            ' Errors from the toolbar actions are shown directly in a message box instead of going
            ' through supTrataErro.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    Public Sub cmdCancela_Click()

        Try

            ' Only raises the shared cancel flag; nothing in this routine stops work by itself.
            glfCancela = True

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

End Class

' Part of a form that produces SIPREV export text files. ValidaTela checks the screen inputs and
' loads the installation parameters from SiprevInstalacao into form fields such as locCdSiafi and
' locDtCompetencia. The file-name handlers build a default output path from those fields and from
' the file-type checkboxes, and let the user pick another path. SelecionaSiprev builds one
' employee query, optionally over a temporary work table, and leaves an open forward-only
' recordset in snpWork for the caller to read. The Short-returning functions use the VB6
' convention of -1 for success and 0 for failure.
Imports System.ComponentModel
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary

Partial Friend Class frmSiprevGera
    Inherits frmBase

#Region "Rotinas"


#Region "Declarações"

    'Parametros Arquivo SIPREV

#End Region

#Region "Funções / Sub Rotinas"

    ''' <summary>
    ''' Returns -1 once snpWork is open on the selected employees, and 0 if the recordset cannot be
    ''' created.
    ''' </summary>
    Private Function SelecionaSiprev() As Short

        Dim Validacao As Boolean

        SelecionaSiprev = 0


        ' With no organogram chosen, the main one is written back into dadosSelecaoFuncionario, so
        ' the mask lookup, the WHERE clause and funSQLSelecao all see the same value.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If


        LocMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))

        ' The header level is the larger of the totalization and page-break levels; for example,
        ' levels 3 and 2 give 3.
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > _
                                dadosSelecaoFuncionario.nrNivelSaltoPagina, _
                                dadosSelecaoFuncionario.nrNivelTotalizacao, _
                                dadosSelecaoFuncionario.nrNivelSaltoPagina)

        LocTamanhoMascara = 0
        ' The mask length is the length of the lotação code built down to the header level, and it
        ' stays 0 when neither level is set.
        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho))
        End If

        pnlAviso.Caption = "Aguarde... Selecionando Funcionários."
        locTabelaWork = "Funcionario"
        ' A temporary work table replaces Funcionario when the period starts in an earlier month
        ' than glbDtRef (the two are compared as mm/yyyy text), or when the cession or function
        ' filters are on.
        If (VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) < VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or _
            dadosSelecaoFuncionario.inCedencia Or _
            dadosSelecaoFuncionario.inFuncao) Then

            ' The table name is "Work" plus the seconds since midnight padded to six digits; for
            ' example, 43210 gives Work043210.
            locTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If

        glbSQL = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"
        glbSQL = glbSQL & "Funcionario.*, Funcionario.cdCargo as cargo, "
        glbSQL = glbSQL & " Lotacao.cdOrganograma, "
        glbSQL = glbSQL & " Lotacao.CdLotacao, "
        glbSQL = glbSQL & " Lotacao.NrNivel "
        glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao "
        glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        glbSQL = glbSQL & " AND Funcionario.CdLocal = Lotacao.cdLocal"
        glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        ' Keeps employees with no termination date, or whose termination falls from dtDe to the
        ' last day of dtAte's month. That last day is found by taking the first of dtAte's month,
        ' adding one month and subtracting one day. The #mm/dd/yyyy# literals use Access date
        ' syntax.
        glbSQL = glbSQL & " AND (dtRescisao is null OR ((DtRescisao "
        glbSQL = glbSQL & "         Between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# "
        glbSQL = glbSQL & "             and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0), "mm/yyyy", 0, 0))), "mm/dd/yyyy", 0, 0) & "# )))"

        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        ' Ordering by CPF means each person's rows arrive together in the forward-only recordset.
        glbSQL = glbSQL & " ORDER BY Pessoa.nrCPF"

        ' When a work table is used, the query text is rewritten so that its Funcionario
        ' references read from that table.
        If locTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If

        If Not supCreateRecordset(glbSQL, _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.snpOpenForwardOnly, _
                                  glbPlataforma, _
                                  snpWork) Then

            'trata Erro
            Exit Function

        End If

        SelecionaSiprev = -1

    End Function

    ''' <summary>
    ''' Looks up the TCE code for an admission code and returns "" when the query fails or finds no
    ''' row. Val turns a non-numeric argument into 0.
    ''' </summary>
    Private Function TipoAdmissao(PAdmissao)

        TipoAdmissao = ""

        glbSQL = "SELECT * FROM TipoAdmissao where CdAdmissao = " & Val(PAdmissao)

        ' Not applied to a True result gives 0, so this branch runs only when the recordset was
        ' opened; snpWk is closed inside it.
        If (Not supCreateRecordset(glbSQL, _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.snpOpenForwardOnly, _
                                  glbPlataforma, _
                                  snpWk)) = 0 Then
            If Not snpWk.EOF Then
                TipoAdmissao = snpWk!CdAdmissaoTCE.Value
            End If
            snpWk.Close()
        End If
    End Function

    ''' <summary>
    ''' Strips carriage returns, line feeds, backspaces and tabs from locRegistro, so that a record
    ''' written to the file stays on a single line.
    ''' </summary>
    Private Sub TiraEnter()

        Dim locRegistroAux As String = ""
        Dim i As Short

        For i = 1 To VB6Methods.Len6(locRegistro)
            If Not (Mid(locRegistro, i, 1) = VB.vbCr Or _
                    Mid(locRegistro, i, 1) = VB.vbLf Or _
                    Mid(locRegistro, i, 1) = VB.vbBack Or _
                    Mid(locRegistro, i, 1) = VB.vbTab) Then

                locRegistroAux = locRegistroAux & Mid(locRegistro, i, 1)

            End If

        Next

        locRegistro = locRegistroAux

    End Sub

    ''' <summary>
    ''' Returns -1 only when the competence date passes the check, a remittance type is chosen, at
    ''' least one file checkbox is ticked and SiprevInstalacao has a row. Otherwise it returns 0.
    ''' </summary>
    Private Function ValidaTela() As Short

        ValidaTela = 0
        If Not LocTemErro = ConsisteData("MskDtCompetencia") Then

            ' The competence is stored as the first day of the typed month and year.
            locDtCompetencia = VB6Methods.CDate6("01" & "/" & mskdtCompetencia.FormattedText)

            If supCampoPreenchido(cboTipoRemessa) Then

                ' Ticking any one of the file checkboxes is enough to continue.
                If chkPlano.Value <> 1 And _
                   chkOrgao.Value <> 1 And _
                   chkCarreiras.Value <> 1 And _
                   chkCargo.Value <> 1 And _
                   chkServidor.Value <> 1 And _
                   chkServidor2.Value <> 1 And _
                   chkVinculo.Value <> 1 And _
                   chkdependente.Value <> 1 And _
                   chkRemuneracao.Value <> 1 And _
                   chkTempos.Value <> 1 Then

                    supSMsgBox("Falta indicar arquivo para geração", vbExclamation)
                    supVoltaCampo(chkOrgao)

                Else

                    'busca SIPREV
                    glbSQL = "SELECT * FROM SiprevInstalacao"
                    If (Not supCreateRecordset(glbSQL, _
                                              0, _
                                              glbDataBaseEmpresa, _
                                              glbDatabaseEmpresaODBC, _
                                              TipoRecordset.snpOpenForwardOnly, _
                                              glbPlataforma)) = 0 Then

                        ' Only the first row of SiprevInstalacao is read as the installation
                        ' parameters.
                        If Not glbSnapShot.EOF Then

                            locCdSiafi = glbSnapShot![cdSIAFI].Value
                            locCdPoder = glbSnapShot![cdPoder].Value
                            locCdRegime = glbSnapShot![cdRegime].Value
                            locCdPlano = glbSnapShot![cdPlano].Value
                            locNomePlano = glbSnapShot![nmPlano].Value
                            locDataInicioPlano = glbSnapShot![dtInicioPlano].Value
                            LocInQuebra = glbSnapShot![inQuebraLotacao].Value()
                            ' A null send sequence is treated as 0.
                            locSqEnvio = If(IsNull(glbSnapShot![SqEnvio].Value), 0, glbSnapShot![SqEnvio].Value)

                        Else
                            'nao existe registro de parametrização, sair
                            supSMsgBox("Falta dados na parametrização SIPREV", vbExclamation)
                            Exit Function

                        End If
                        glbSnapShot.Close()

                        BuscaInstalacao13()

                        ValidaTela = -1

                    End If

                End If

            End If

        End If

    End Function

    ''' <summary>
    ''' Opens the file dialog, proposing the first eight characters of locTxtNomeArq plus ".txt". It
    ''' then splits the chosen path into locNmDiretorio and locNmArquivo and rebuilds txtNMArquivo
    ''' from them.
    ''' </summary>
    Private Sub txtNMArquivo_ButtonClick() Handles txtNMArquivo.ButtonClick

        Dim locTamanho As Short
        Dim locFlag As Integer

        Dim locExtensao As String = ""
        Dim locPadrao As String = ""
        Dim lblTela As String = ""
        Dim OpcoesTipo As Short
        Dim StrTipo As String = ""
        Dim OpcoesMostrar As Short


        Try
            VB6Methods.DoEvents6()


            locFlag = 2048
            locExtensao = "txt"
            locPadrao = Mid(locTxtNomeArq, 1, 8) & ".txt"
            lblTela = "Nome do Arquivo para Integração "
            OpcoesTipo = 1
            StrTipo = "Arq. p/Integração (*.TXT)"
            OpcoesMostrar = 1

            ' The current drive and directory are captured before the dialog opens.
            LocDrive = VB.Left(VB6VariantMethods.CurDir6(""), 2)
            locNmDiretorio = VB6VariantMethods.CurDir6("")

            If Not Seleciona_Arquivo(locFlag, locExtensao, locPadrao, lblTela, OpcoesTipo, StrTipo, OpcoesMostrar) Then

                txtNMArquivo.Text = ""
                locTxtNomeArq = ""

            Else

                txtNMArquivo.Text = cmd.FileName
                locNmDiretorio = " "
                locNmArquivo = " "

                ' InStr starting at locTamanho finds the first backslash at or after that
                ' position. Walking backwards, the first hit is therefore the last backslash:
                ' "C:\dados\ORG.txt" splits into "C:\dados\" and "ORG.txt".
                For locTamanho = VB6Methods.Len6(txtNMArquivo.Text) To 1 Step -1

                    If InStr(locTamanho, txtNMArquivo.Text, "\", vbTextCompare) > 0 Then
                        locNmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(locTamanho, txtNMArquivo.Text, "\", vbTextCompare))
                        locNmArquivo = Mid(txtNMArquivo.Text, VB6Methods.Len6(locNmDiretorio) + 1, VB6Methods.Len6(txtNMArquivo.Text))
                        Exit For
                    End If

                Next

                locTxtNomeArq = locNmArquivo

                If locNmDiretorio = "" Then
                    locNmDiretorio = VB6VariantMethods.CurDir6("")
                End If

                ' ".txt" is appended when it is missing, matched without regard to case.
                If InStr(1, locTxtNomeArq, ".txt", vbTextCompare) <= 0 Then
                    locTxtNomeArq += ".txt"
                End If


                ' Adds a separator only when the directory does not already end with a backslash,
                ' so the path never gets a doubled one.
                If VB.Right(locNmDiretorio, 1) = "\" Then
                    txtNMArquivo.Text = locNmDiretorio & Trim(locTxtNomeArq)
                Else
                    txtNMArquivo.Text = locNmDiretorio & "\" & Trim(locTxtNomeArq)
                End If

            End If

            supVoltaCampo(txtNMArquivo)
            ' After focus returns to the field, a TAB keystroke moves on to the next control,
            ' which also triggers the field's Leave validation.
            modRotinas.SendKeys("{TAB}", False)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try


    End Sub

    ''' <summary>
    ''' When no name has been chosen yet, a three-letter code is taken from the first ticked
    ''' checkbox, in this fixed order.
    ''' </summary>
    Private Sub txtNMArquivo_Enter() Handles txtNMArquivo.Enter

        Try

            If locTxtNomeArq = "" Then
                If chkOrgao.Value Then
                    locTxtNomeArq = "ORG"
                ElseIf chkCarreiras.Value Then
                    locTxtNomeArq = "CRR"
                ElseIf chkCargo.Value Then
                    locTxtNomeArq = "CRG"
                ElseIf chkPlano.Value Then
                    locTxtNomeArq = "PLN"
                ElseIf chkVinculo.Value Then
                    locTxtNomeArq = "VNC"
                ElseIf chkServidor.Value Then
                    locTxtNomeArq = "SR1"
                ElseIf chkServidor2.Value Then
                    locTxtNomeArq = "SR2"
                ElseIf chkdependente.Value Then
                    locTxtNomeArq = "DPN"
                ElseIf chkRemuneracao.Value Then
                    locTxtNomeArq = "CPV"
                ElseIf chkTempos.Value Then
                    locTxtNomeArq = "TMP"
                End If
            End If

            ' The name is the directory, the SIAFI code padded to six digits with its first digit
            ' dropped, the first three letters of the code, and ".txt". For example, SIAFI 12345
            ' gives "012345", then "12345", so the file is "12345ORG.txt".
            locNmArquivo = locNmDiretorio & _
                         If((VB.Right(locNmDiretorio, 1) = "\"), "", "\") & _
                         Mid(VB6Methods.Format6(locCdSiafi, "000000", 0, 0), 2) & Mid(locTxtNomeArq, 1, 3) & ".txt"

            If InStr(1, locNmArquivo, ".txt", vbTextCompare) <= 0 Then
                locNmArquivo += ".txt"
            End If

            txtNMArquivo.Text = locNmArquivo


        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Leaving the field runs the shared field validation on the typed path.
    ''' </summary>
    Private Sub txtNMArquivo_Leave() Handles txtNMArquivo.Leave

        Try

            supValidaCampo(txtNMArquivo)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region


#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        Frame3D1 = New VBLibrary.VB6ControlArray(Of SUControls.SUFrame)(New SUControls.SUFrame() {Frame3D1_002, Frame3D1_001})
        Label7 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label7_011})
        Label1 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label1_000})
        lblComum = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblComum_001})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Releases the designer components and then the base form; the Finally block makes sure the
    ''' base Dispose still runs if the component disposal throws.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class

' Deletes the InstalacaoFpas setup for the activity type chosen in CboTpAtividade, keyed by the
' company inscription or the service taker inscription depending on the selected option. After
' validation and confirmation, it deletes the matching InstalacaoFpas and ContribuicaoTerceiro
' rows and the GpsPendente rows inside one transaction, then logs the change and commits. After
' the commit it queues an eSocial S1020 event for the taker or S1005 events for the company. Each
' queueing helper builds a layout key with ObterChave and passes it to Alterar. Steps share the
' global glbSQL string and the form-level inscription values.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports GARMETIX.eSocial

Partial Public Class clrInstalacaoGPS
    Inherits SUControlador

    ''' <summary>
    ''' Its Menu is used for the authorization check and the change log, and its "Grava" button is
    ''' disabled after an exclusion.
    ''' </summary>
    Public WithEvents sbbButtonBar As ISUButtonBar
    ''' <summary>
    ''' Its text, formatted to two decimals, sets the VlTotal limit above which GpsPendente rows are
    ''' deleted.
    ''' </summary>
    Public WithEvents txtVlLimite As ISUMask
    Public Sub sbbButtonBar_Exclui()
        ' In company mode, a True result from the payroll check aborts. In taker mode, the taker
        ' code must be filled and the third-party payment check must return zero.
        If OptInGeraTrabalhador.Value Then
            If eSocial_TemFichaFinanceira_FolhaPagamento() Then Exit Sub
        Else
            If mskcdTomador.Visible And mskcdTomador.Enabled Then
                If Not supCampoPreenchido(mskcdTomador) Then
                    supVoltaCampo(mskcdTomador)
                    Exit Sub
                End If

            End If

            ' A nonzero result clears the form and aborts without deleting anything.
            If VerificaPagamentoTerceiros() <> 0 Then
                Limpa_form()
                Exit Sub
            End If

        End If

        '--- Verifica Data do Movimento
        If VerificaDataMovimentoFolha(glbDtRef, glbDtRef) Then
            ' The closed-calculation check runs only when the movement date check passes, and a
            ' True result blocks the exclusion.
            If VerificaCalculoFechado(True, 9) Then Exit Sub
        End If

        ' The first character of the combo text becomes TpAtividade, so a text starting with "1"
        ' filters TpAtividade = "1". Each DELETE below repeats this same filter.
        glbSQL = "Select * From InstalacaoFpas Where "
        glbSQL &= "TpAtividade = """ & Left(CboTpAtividade.Text, 1) & """"
        If OptInGeraTrabalhador.Value Then
            glbSQL &= " AND (nrInscricao = " & lofInscricao & ")"
        Else
            glbSQL &= " AND (nrInscricao = " & lofInscricaoTomador & ")"
        End If

        ' Abre a tabela
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DbOpenDynaset, glbPlataforma, SnpInstalacaoFpas) Then
            Screen6.MousePointer = 0
            Exit Sub
        End If
        ' When no row matches, nothing is confirmed or deleted, but the form is still cleared at
        ' Exclui_fim.
        If Not SnpInstalacaoFpas.EOF Then

            If supConfirmaExclusao() Then
                ' The handler is installed only after confirmation, so earlier errors do not reach
                ' Exclui_erro.
                On Error GoTo Exclui_erro

                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

                ' A failure in either of the first two deletes rolls back and jumps to Exclui_fim.
                supBeginTrans()

                glbSQL = "DELETE From InstalacaoFpas Where "
                glbSQL &= "TpAtividade = """ & Left(CboTpAtividade.Text, 1) & """"
                If OptInGeraTrabalhador.Value Then
                    glbSQL &= " AND (nrInscricao = " & lofInscricao & ")"
                Else
                    glbSQL &= " AND (nrInscricao = " & lofInscricaoTomador & ")"
                End If
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                    GoTo Exclui_fim
                End If

                glbSQL = "DELETE From ContribuicaoTerceiro Where "
                glbSQL &= "TpAtividade = """ & Left(CboTpAtividade.Text, 1) & """"
                If OptInGeraTrabalhador.Value Then
                    glbSQL &= " AND (nrInscricao = " & lofInscricao & ")"
                Else
                    glbSQL &= " AND (nrInscricao = " & lofInscricaoTomador & ")"
                End If
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                    GoTo Exclui_fim
                End If

                glbSQL = "Delete From GpsPendente Where "
                glbSQL = glbSQL & " TpAtividade = """ & Left(CboTpAtividade.Text, 1) & """"
                ' Only pending rows without an emission date are removed.
                glbSQL = glbSQL & " and dtEmissao is null"

                If OptInGeraTrabalhador.Value Then
                    glbSQL &= " AND (nrInscricao = " & lofInscricao & ")"
                Else
                    glbSQL &= " AND (nrInscricao = " & lofInscricaoTomador & ")"
                End If

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DbOpenSnapshot, glbPlataforma) Then Exit Sub

                glbSQL = "Delete from GpsPendente "
                glbSQL = glbSQL & " WHERE "
                ' This delete has no activity or inscription filter, so it applies to every
                ' GpsPendente row whose total exceeds the limit. The limit goes through
                ' supConverteNumeroFormatoAmericano before it is embedded in the SQL.
                glbSQL = glbSQL & " VlTotal > " & supConverteNumeroFormatoAmericano(CDbl(Format6(txtVlLimite.Text, "0.00")))
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DbOpenSnapshot, glbPlataforma) Then Exit Sub

                Call supLogAtualizacao(sbbButtonBar.Menu, "EXC INSTALACAOFPAS-TpAtividade:" & CboTpAtividade.Text)

                'Fase 6
                eSocial_LogParametrosCalculo_Grava("Parametrização GPS", "EXC NSTALACAOFPAS - TpAtividade: " & CboTpAtividade.Text & If(OptInGeraTrabalhador.Value, ", Empresa: " & lofInscricao, ", Tomador de Serviço: " & lofInscricaoTomador))

                ' The commit happens before queueing, so queueing errors, which the helpers report
                ' by message box, do not undo the deletion.
                supCommitTrans()

                If optinGeraTomador.Value Then

                    ' Uses the numeric value of the taker code and the taker inscription.
                    EnviarParaFilaEsocial_S1020(Val(mskcdTomador.Text), lofInscricaoTomador)

                Else

                    ' S1005 is queued with code 0 only when eSocial_ValidaEmpresaAgrupadora
                    ' returns True.
                    If eSocial_ValidaEmpresaAgrupadora() Then
                        EnviarParaFilaEsocial_S1005(0)
                    End If


                End If
            End If

        End If

        SnpInstalacaoFpas.Close()

' Reached after normal completion or a rollback. It clears the form, disables Grava and returns
' focus to the activity combo after making sure it is enabled.
Exclui_fim:

        Limpa_form()

        sbbButtonBar.Buttons("Grava").Enabled = False
        If Not CboTpAtividade.Enabled Then
            CboTpAtividade.Enabled = True
        End If

        supVoltaCampo(CboTpAtividade)

        Exit Sub

Exclui_erro:

        Screen6.MousePointer = 0
        ' Result 1 retries the failing statement, 2 clears the form through supLimpaForm, and any
        ' other result leaves without clearing.
        Select Case supVerificaErro(Err)
            Case 1
                Resume

            Case 2

            Case Else
                Exit Sub

        End Select
        Call supLimpaForm(Form)

    End Sub
    ''' <summary>
    ''' Submits the key for parCodigo and DataDesativacao, then one more key for each company
    ''' returned by ObtemEmpresasAgrupadasPorNaturezaJuridica. Exceptions show a translated message
    ''' and are not propagated.
    ''' </summary>
    Private Sub EnviarParaFilaEsocial_S1005(parCodigo As Short, Optional DataDesativacao As Date = #1/1/1900#)
        Dim layout As New clseSocialLayoutS1005
        Dim chaveLayout As New Layouts.Chaves.GP.ChaveS1005

        Try
            chaveLayout = layout.ObterChave(parCodigo, DataDesativacao)
            layout.Alterar(chaveLayout)

            ' Empresas agrupadas por Nat. Jurídica
            Dim lstEmpAg = layout.ObtemEmpresasAgrupadasPorNaturezaJuridica()

            If lstEmpAg.Count > 0 Then
                For Each itemEmpAgr In lstEmpAg

                    ' Passes the first list entry whose cdEmpresa equals that of the current item.
                    chaveLayout = layout.ObterChaveEmpresasAgrupadasPorNaturezaJuridica(parCodigo, lstEmpAg.Where(Function(filtro) filtro.cdEmpresa = itemEmpAgr.cdEmpresa).First, DataDesativacao)
                    layout.Alterar(chaveLayout)

                Next
            End If


        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), 16)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the key with TipoGeracao.TOMADOR, an empty second argument, the entity code and the
    ''' inscription.
    ''' </summary>
    Private Sub EnviarParaFilaEsocial_S1020(PcdEntidade As Integer, pcodLotacao As String)
        Dim layout As New clseSocialLayoutS1020
        Dim chaveLayout As New Layouts.Chaves.GP.ChaveS1020

        Try
            chaveLayout = layout.ObterChave(Layouts.TipoGeracao.TOMADOR, "", PcdEntidade, pcodLotacao)
            layout.Alterar(chaveLayout)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), 16)
        End Try
    End Sub

    'a cada alteração na tabela de Instalação Fpas, deve-se refazer a fila para enviar ao webservice do S1020 
    Private Sub EnviarParaFilaEsocial_S1020_Filiais()
        Dim SnpFilial As DAORecordset
        Dim layout As clseSocialLayoutS1020

        Dim chaveLayout As New Layouts.Chaves.GP.ChaveS1020

        On Error GoTo Erro_Trata

        layout = New clseSocialLayoutS1020

        ' A failed query goes straight to the error message.
        If Not supConsultaSQL("Select cdFilial, nrInscricao from Filial", 0, glbDatabaseEmpresaODBC, SnpFilial) Then GoTo Erro_Trata


        While Not SnpFilial.EOF

            ' Compares glbNrInscricao from its ninth character onward with the branch number
            ' padded to six digits. A match uses TODAS, otherwise FILIAL. The inscription passed
            ' is the first eight characters of glbNrInscricao followed by that padded number, so
            ' branch 1 ends in "000001".
            If Mid(glbNrInscricao, 9) = Format6(SnpFilial("nrInscricao").Value, "000000") Then
                chaveLayout = layout.ObterChave(Layouts.TipoGeracao.TODAS, SnpFilial("cdFilial").Value, 0, Mid(glbNrInscricao, 1, 8) & Format6(SnpFilial("nrInscricao").Value, "000000"))
            Else
                chaveLayout = layout.ObterChave(Layouts.TipoGeracao.FILIAL, SnpFilial("cdFilial").Value, 0, Mid(glbNrInscricao, 1, 8) & Format6(SnpFilial("nrInscricao").Value, "000000"))
            End If
            layout.Alterar(chaveLayout)

            SnpFilial.MoveNext()
        End While

        SnpFilial.Close()

EXIT_SUB:
        Exit Sub

Erro_Trata:
        supSMsgBox(supRetornaErroTraduzido(Err), 16)
    End Sub


End Class

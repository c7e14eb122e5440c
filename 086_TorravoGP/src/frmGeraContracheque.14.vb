' Loads the bank and credit-transfer settings for payslip generation from the company database
' into this form's controls and module-level fields. Three readers (bank codes 33, 10 and 15, all
' with cdTipo 10) each open an InstalacaoBanco row and copy its values into the form. They then
' close the recordset, default the batch number and operation index, and finish with
' LeituraInstalacaoVerba(-1). LeInstalacaoCredito first adds any missing InstalacaoCreditoBancario
' columns, then loads the 'BBRASIL - CCheque' row. Every reader shares glbSQL, and the last one to
' run decides which values the shared fields hold.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls
Imports VBLibrary.Constants.vbFileAttribute
Imports SULibrary.TipoEntidadeEmpresa
Imports SULibrary.TipoRecordset

Partial Public Class frmGeraContracheque
	Inherits frmBase

    ''' <summary>
    ''' Reads the InstalacaoBanco row for bank code 33 and fills the company code, batch operation,
    ''' message codes and texts, file name and path, and the message list.
    ''' </summary>
    Private Sub LerInstalacaoSB()
        ' Cleared before the query, so a failed query or a missing row leaves the flag False.
        LocSantanderBanespa = False

        glbSQL = "SELECT * FROM InstalacaoBanco where cdbanco  = 33 and cdTipo = 10"

        ' Not of a successful (True) call is False, and False = 0 is True, so the body runs only
        ' when the recordset opened; a failed open skips all form updates, including the
        ' LeituraInstalacaoVerba call.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CForwardOnly, glbPlataforma, snpSantanderBanespa)) = 0 Then

            If Not snpSantanderBanespa.EOF Then
                LocSantanderBanespa = True
                If IsNull(snpSantanderBanespa("cdEmpresa").Value) Then
                    mskcdEmpresa.Text = ""
                Else
                    mskcdEmpresa.Text = snpSantanderBanespa("cdEmpresa").Value
                End If

                If IsNull(snpSantanderBanespa("cdOperacaoLote").Value) Then
                    ' A null cdOperacaoLote selects the second combo entry (index 1), while a
                    ' missing row selects index 0; a stored value is used directly as the list
                    ' index.
                    cbocdOperacaoLote.ListIndex = 1
                Else
                    cbocdOperacaoLote.ListIndex = snpSantanderBanespa("cdOperacaoLote").Value
                End If

                lblMensagemGeral.Caption = ""
                LocMensagemGeral = ""
                If IsNull(snpSantanderBanespa("cdMensagemGeral").Value) Then
                    mskcdMensagemGeral.Text = ""
                Else
                    mskcdMensagemGeral.Text = snpSantanderBanespa("cdMensagemGeral").Value
                    ' The label shows the text's name (NmTexto), while LocMensagemGeral keeps the
                    ' upper-cased body (dsTexto); both are cleared first, so an empty code leaves
                    ' neither stale.
                    lblMensagemGeral.Caption = BuscaDescricao("Texto", mskcdMensagemGeral.Text, "cdTexto", "NmTexto", "")
                    LocMensagemGeral = UCase(BuscaDescricao("Texto", mskcdMensagemGeral.Text, "cdTexto", "dsTexto", ""))
                End If

                lblMensagemAniversario.Caption = ""
                LocMensagemAniversario = ""
                If IsNull(snpSantanderBanespa("cdMensagemAniversario").Value) Then
                    mskcdMensagemAniversario.Text = ""
                Else
                    mskcdMensagemAniversario.Text = snpSantanderBanespa("cdMensagemAniversario").Value
                    lblMensagemAniversario.Caption = BuscaDescricao("Texto", mskcdMensagemAniversario.Text, "cdTexto", "nmTexto", "")
                    LocMensagemAniversario = UCase(BuscaDescricao("Texto", mskcdMensagemAniversario.Text, "cdTexto", "dsTexto", ""))
                End If

                ' File name and path go into the same locnmArquivoBradesco/locdsCaminhoBradesco
                ' fields that the other readers fill.
                If IsNull(snpSantanderBanespa("nmArquivo").Value) Then
                    locnmArquivoBradesco = ""
                Else
                    locnmArquivoBradesco = snpSantanderBanespa("nmArquivo").Value
                End If

                If IsNull(snpSantanderBanespa("dsCaminho").Value) Then
                    locdsCaminhoBradesco = ""
                Else
                    locdsCaminhoBradesco = snpSantanderBanespa("dsCaminho").Value
                End If

                ' Offers only the message types that have a code: general code 5 with an empty
                ' birthday code (Val gives 0) yields "Geral" then "Específica"; "Específica" is
                ' always added last.
                lstMensagem(1).Clear()
                If Val(mskcdMensagemGeral.Text) > 0 Then
                    lstMensagem(1).AddItem("Geral", -1)
                End If
                If Val(mskcdMensagemAniversario.Text) > 0 Then
                    lstMensagem(1).AddItem("Aniversário", -1)
                End If
                lstMensagem(1).AddItem("Específica", -1)
                lstPrioridade(1).Clear()
                locnrLote = 1
            Else
                ' With no configuration row, the masked fields are blanked and
                ' funLeCamposDefImpContraCheque(False) fills in the remaining defaults.
                mskcdEmpresa.Text = ""
                mskcdMensagemGeral.Text = ""
                mskcdMensagemAniversario.Text = ""
                cbocdOperacaoLote.ListIndex = 0
                funLeCamposDefImpContraCheque(False)
            End If
            ' Closed before the defaults and the LeituraInstalacaoVerba call, so that call works
            ' without this recordset open.
            snpSantanderBanespa.Close()
            ' Covers the no-row path: an empty or zero locnrLote becomes 1, so batch numbering
            ' never starts at 0.
            If Val(locnrLote) = 0 Then
                locnrLote = 1
            End If
            ' A stored cdOperacaoLote outside the list range can leave ListIndex at -1; this falls
            ' back to the first entry.
            If cbocdOperacaoLote.ListIndex = -1 Then
                cbocdOperacaoLote.ListIndex = 0
            End If

            ' Runs last, after every control above has been set.
            LeituraInstalacaoVerba(-1)

        End If

    End Sub
	
	''' <summary>
	''' Same flow as LerInstalacaoSB, but for bank code 10; it sets LocinBradesco and uses
	''' snpBradesco.
	''' </summary>
	Private Sub LeInstalacaoBradesco()

        LocinBradesco = False

        glbSQL = "SELECT * FROM InstalacaoBanco where cdbanco  = 10 and cdTipo = 10"
		
		If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CForwardOnly, glbPlataforma, snpBradesco)) = 0 Then
			
			If Not snpBradesco.EOF() Then
                LocinBradesco = True
				If IsNull(snpBradesco("cdEmpresa").Value) Then
					mskcdEmpresa.Text = ""
				Else
					mskcdEmpresa.Text = snpBradesco("cdEmpresa").Value
				End If
				
				If IsNull(snpBradesco("cdOperacaoLote").Value) Then
					' Same defaults as the other readers: index 1 for a null operation, index 0
					' when there is no row.
					cbocdOperacaoLote.ListIndex = 1
				Else
					cbocdOperacaoLote.ListIndex = snpBradesco("cdOperacaoLote").Value
				End If
				
				lblMensagemGeral.Caption = ""
				LocMensagemGeral = ""
				If IsNull(snpBradesco("cdMensagemGeral").Value) Then
					mskcdMensagemGeral.Text = ""
				Else
					mskcdMensagemGeral.Text = snpBradesco("cdMensagemGeral").Value
					lblMensagemGeral.Caption = BuscaDescricao("Texto", mskcdMensagemGeral.Text, "cdTexto", "NmTexto", "")
					LocMensagemGeral = UCase(BuscaDescricao("Texto", mskcdMensagemGeral.Text, "cdTexto", "dsTexto", ""))
				End If
				
				lblMensagemAniversario.Caption = ""
				LocMensagemAniversario = ""
				If IsNull(snpBradesco("cdMensagemAniversario").Value) Then
					mskcdMensagemAniversario.Text = ""
				Else
					mskcdMensagemAniversario.Text = snpBradesco("cdMensagemAniversario").Value
					lblMensagemAniversario.Caption = BuscaDescricao("Texto", mskcdMensagemAniversario.Text, "cdTexto", "nmTexto", "")
					LocMensagemAniversario = UCase(BuscaDescricao("Texto", mskcdMensagemAniversario.Text, "cdTexto", "dsTexto", ""))
				End If
				
				If IsNull(snpBradesco("nmArquivo").Value) Then
					locnmArquivoBradesco = ""
				Else
					locnmArquivoBradesco = snpBradesco("nmArquivo").Value
				End If
				
				If IsNull(snpBradesco("dsCaminho").Value) Then
					locdsCaminhoBradesco = ""
				Else
					locdsCaminhoBradesco = snpBradesco("dsCaminho").Value
				End If
				
				lstMensagem(1).Clear()
				If Val(mskcdMensagemGeral.Text) > 0 Then
					lstMensagem(1).AddItem("Geral", -1)
				End If
				If Val(mskcdMensagemAniversario.Text) > 0 Then
					lstMensagem(1).AddItem("Aniversário", -1)
				End If
				lstMensagem(1).AddItem("Específica", -1)
				lstPrioridade(1).Clear()
				locnrLote = 1
			Else
				mskcdEmpresa.Text = ""
				mskcdMensagemGeral.Text = ""
				mskcdMensagemAniversario.Text = ""
				cbocdOperacaoLote.ListIndex = 0
				' Calls funLeCamposDefImpContraCheque(False) only when no row exists, as the other
				' bank readers do.
				funLeCamposDefImpContraCheque(False)
			End If
			snpBradesco.Close()
			If Val(locnrLote) = 0 Then
				locnrLote = 1
			End If
			If cbocdOperacaoLote.ListIndex = - 1 Then
				cbocdOperacaoLote.ListIndex = 0
			End If

            ' Final step, called only when the query opened, as in the code 33 reader.
            LeituraInstalacaoVerba(-1)

        End If

    End Sub
	
	''' <summary>
	''' Reader for bank code 15. It sets only the batch operation, file name and path, and leaves
	''' the company code, message fields and message list as they were.
	''' </summary>
	Private Sub LeInstalacaoCEF()

        LocinCEF = False
        glbSQL = "SELECT * FROM InstalacaoBanco where cdbanco  = 15 and cdTipo = 10"

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CForwardOnly, glbPlataforma, snpCEF)) = 0 Then

            If Not snpCEF.EOF() Then
                ' The flag set here is LocinBradesco, the same one LeInstalacaoBradesco sets;
                ' LocinCEF stays False.
                LocinBradesco = True

                If IsNull(snpCEF("cdOperacaoLote").Value) Then
                    cbocdOperacaoLote.ListIndex = 1
                Else
                    cbocdOperacaoLote.ListIndex = snpCEF("cdOperacaoLote").Value
                End If


                If IsNull(snpCEF("nmArquivo").Value) Then
                    locnmArquivoBradesco = ""
                Else
                    locnmArquivoBradesco = snpCEF("nmArquivo").Value
                End If

                If IsNull(snpCEF("dsCaminho").Value) Then
                    locdsCaminhoBradesco = ""
                Else
                    locdsCaminhoBradesco = snpCEF("dsCaminho").Value
                End If

            Else
                ' Unlike the other readers, the no-row branch does not blank mskcdEmpresa or the
                ' message codes; it only calls funLeCamposDefImpContraCheque(False).
                funLeCamposDefImpContraCheque(False)
            End If
            snpCEF.Close()
            If Val(locnrLote) = 0 Then
                locnrLote = 1
            End If
            If cbocdOperacaoLote.ListIndex = -1 Then
                cbocdOperacaoLote.ListIndex = 0
            End If

            LeituraInstalacaoVerba(-1)

        End If

    End Sub

    ''' <summary>
    ''' Brings the InstalacaoCreditoBancario table up to the expected columns, then loads the
    ''' 'BBRASIL - CCheque' row into the contract, agency, account, sequence, report and formadoras
    ''' controls.
    ''' </summary>
    Private Sub LeInstalacaoCredito()

        ' Stays active until On Error GoTo 0 below, so a failing ALTER or UPDATE (for example on a
        ' column that already exists) is skipped rather than raised.
        On Error Resume Next 'verifica se já existe o campo cdRelatorio na base

        glbSQL = "SELECT cdRelatorio FROM InstalacaoCreditoBancario "
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CForwardOnly, glbPlataforma) Then
        End If

        ' The probe query failing is taken as the sign that cdRelatorio is missing; that same
        ' signal also triggers adding DgAgenciaConta and NrContaSegmentoB.
        If Err.Number <> 0 Then 'se o campo não existe inclui na tabela
            ' glbPlataforma 1 uses ADD COLUMN and text(n) syntax; other platforms use ADD with
            ' varchar(n).
            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE InstalacaoCreditoBancario ADD COLUMN cdRelatorio Integer"
            Else
                glbSQL = "ALTER TABLE InstalacaoCreditoBancario ADD cdRelatorio Integer"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cExecSql, glbPlataforma) Then
            Else
                If glbPlataforma = 1 Then
                    ' On platform 1, refreshes the TableDefs collection after a successful ALTER
                    ' so that later reads see the new column.
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE InstalacaoCreditoBancario ADD COLUMN DgAgenciaConta text(1)"
            Else
                glbSQL = "ALTER TABLE InstalacaoCreditoBancario ADD DgAgenciaConta varchar(1)"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CExecSql, glbPlataforma) Then
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' Backfills new rows with a single space, so DgAgenciaConta is never null for existing
            ' records.
            glbSQL = " update InstalacaoCreditoBancario set DgAgenciaConta = ' ' where DgAgenciaConta is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CExecSql, glbPlataforma) Then
            End If


            ' This test is inverted compared with the ones above: platform 2 gets "ADD ... Float
            ' NULL", and every other platform gets ADD COLUMN DOUBLE.
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE InstalacaoCreditoBancario ADD NrContaSegmentoB Float NULL"
            Else
                glbSQL = "ALTER TABLE InstalacaoCreditoBancario ADD COLUMN NrContaSegmentoB DOUBLE "
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CExecSql, glbPlataforma) Then
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If

            End If

            ' Sets NrContaSegmentoB to 0 where it is null; it is later shown in txtCdProduto.
            glbSQL = "UPDATE InstalacaoCreditoBancario set NrContaSegmentoB = 0"
            glbSQL = glbSQL & " where NrContaSegmentoB is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CExecSql, glbPlataforma) Then
            End If

        End If

        ' Each AuditaBaseDados check that returns False for a column leads to an ADD COLUMN for
        ' it.
        If Not AuditaBaseDados("GP", "InstalacaoCreditoBancario", "nrBanco", " ", 0) Then
            glbSQL = "ALTER TABLE InstalacaoCreditoBancario ADD COLUMN nrBanco INTEGER"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cExecSql, glbPlataforma) Then
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
        End If

        If Not AuditaBaseDados("GP", "InstalacaoCreditoBancario", "cdRelatorio", " ", 0) Then
            glbSQL = "ALTER TABLE InstalacaoCreditoBancario ADD COLUMN cdRelatorio INTEGER"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cExecSql, glbPlataforma) Then
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
        End If

        ' inFormadoras and nmFormadoras are added together, with inFormadoras backfilled to 0
        ' (unchecked).
        If Not AuditaBaseDados("GP", "InstalacaoCreditoBancario", "inFormadoras", " ", 0) Then
            glbSQL = "ALTER TABLE InstalacaoCreditoBancario ADD COLUMN inFormadoras INTEGER"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cExecSql, glbPlataforma) Then
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            glbSQL = "ALTER TABLE InstalacaoCreditoBancario ADD COLUMN nmFormadoras TEXT(30)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cExecSql, glbPlataforma) Then
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            glbSQL = "UPDATE InstalacaoCreditoBancario SET informadoras = 0 WHERE inFormadoras is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cExecSql, glbPlataforma) Then
            End If

        End If

        ' Errors from here on are raised normally, so problems reading the configuration row are
        ' not hidden.
        On Error GoTo 0

        glbSQL = "SELECT * FROM InstalacaoCreditoBancario where NmBanco = "
        glbSQL = glbSQL & "'BBRASIL - CCheque'"

        ' If the query fails, the routine exits with the controls unchanged.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CForwardOnly, glbPlataforma, snpInstalacaoCredito) Then
            Exit Sub
        End If

        If Not snpInstalacaoCredito.EOF Then
            ' The columns map to controls whose names differ: NrConvenioEmpresa goes to
            ' txtNrContrato, CdCompensacao to txtNrExtra, NrConvenioLote to txtCdModalidade, and
            ' NrContaSegmentoB to txtCdProduto.
            If IsNull(snpInstalacaoCredito("NrConvenioEmpresa").Value) Then
                txtNrContrato.Text = ""
            Else
                txtNrContrato.Text = snpInstalacaoCredito("NrConvenioEmpresa").Value
            End If

            If IsNull(snpInstalacaoCredito("NrAgenciaDebito").Value) Then
                txtNrAgencia.Text = ""
            Else
                txtNrAgencia.Text = snpInstalacaoCredito("NrAgenciaDebito").Value
            End If

            If IsNull(snpInstalacaoCredito("NrContaDebito").Value) Then
                txtNrConta.Text = ""
            Else
                txtNrConta.Text = snpInstalacaoCredito("NrContaDebito").Value
            End If

            If IsNull(snpInstalacaoCredito("NrSequenciaArquivo").Value) Then
                txtNrSqArquivo.Text = ""
            Else
                txtNrSqArquivo.Text = snpInstalacaoCredito("NrSequenciaArquivo").Value
            End If

            If IsNull(snpInstalacaoCredito("CdCompensacao").Value) Then
                txtNrExtra.Text = ""
            Else
                txtNrExtra.Text = snpInstalacaoCredito("CdCompensacao").Value
            End If


            If IsNull(snpInstalacaoCredito("NrConvenioLote").Value) Then
                txtCdModalidade.Text = ""
            Else
                txtCdModalidade.Text = snpInstalacaoCredito("NrConvenioLote").Value
            End If

            If IsNull(snpInstalacaoCredito("NrContaSegmentoB").Value) Then
                txtCdProduto.Text = ""
            Else
                txtCdProduto.Text = snpInstalacaoCredito("NrContaSegmentoB").Value
            End If

            If IsNull(snpInstalacaoCredito("inFormadoras").Value) Then
                chkImprimeFormadoras.Value = CheckBoxConstants.vbUnchecked
            Else
                ' Only -1 (the stored VB True) checks the box; 0 or any other value leaves it
                ' unchecked. The description box is enabled here but never disabled.
                chkImprimeFormadoras.Value = If(snpInstalacaoCredito("inFormadoras").Value = -1, CheckBoxConstants.vbChecked, CheckBoxConstants.vbUnchecked)
                If chkImprimeFormadoras.Value = CheckBoxConstants.vbChecked Then
                    txtDescricaoFormadoras.Enabled = True
                End If
            End If

            If IsNull(snpInstalacaoCredito("nmFormadoras").Value) Then
                txtDescricaoFormadoras.Text = ""
            Else
                txtDescricaoFormadoras.Text = snpInstalacaoCredito("nmFormadoras").Value
            End If

            ' A stored report code also fetches its name from ContrachequeRelatorio and then
            ' re-reads the print-field definitions.
            If IsNull(snpInstalacaoCredito("cdRelatorio").Value) Then
                mskCdRelatorio.Text = ""
            Else
                mskCdRelatorio.Text = snpInstalacaoCredito("cdRelatorio").Value

                ' CLng(Val(...)) turns "12" into 12 and a non-numeric text into 0, so the SQL
                ' always receives a number.
                glbSQL = "SELECT * FROM ContrachequeRelatorio WHERE " & _
                        "cdRelatorio = " & CLng(Val(mskCdRelatorio.Text))

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CForwardOnly, glbPlataforma) Then
                    Exit Sub
                End If
                ' The call passes no recordset argument, so the result is read from glbSnapShot; a
                ' code with no matching report leaves lblnmRelatorio unchanged.
                If Not glbSnapShot.EOF Then
                    lblnmRelatorio.Caption = glbSnapShot("nmRelatorio").Value
                End If
                funLeCamposDefImpContraCheque(False)
            End If

            If IsNull(snpInstalacaoCredito("nmFormadoras").Value) Then
                txtDescricaoFormadoras.Text = ""
            Else
                txtDescricaoFormadoras.Text = snpInstalacaoCredito("nmFormadoras").Value
            End If

        Else

            ' With no 'BBRASIL - CCheque' row, every control is blanked and the formadoras box is
            ' unchecked.
            mskCdRelatorio.Text = ""
            txtNrContrato.Text = ""
            txtCdModalidade.Text = ""
            txtNrSqArquivo.Text = ""
            txtNrAgencia.Text = ""
            txtNrConta.Text = ""
            txtNrExtra.Text = ""
            txtCdProduto.Text = ""

            chkImprimeFormadoras.Value = CheckBoxConstants.vbUnchecked
            txtDescricaoFormadoras.Text = ""

        End If

        ' Closed on both the found and the not-found paths once the controls are filled.
        snpInstalacaoCredito.Close()

    End Sub

End Class

' Maintains the VinculoRAIS table (a numeric code plus a description) behind a data-entry form.
' The code field drives everything: leaving it, picking a row from the lookup dialog or pressing a
' navigation button loads the matching row through Leitura or a direct query. The glfInclui flag
' shared across methods then decides whether Grava inserts or updates. Grava and Exclui run their
' SQL inside a transaction, and Limpa resets the form and asks sequencia for the next free code.
' Delete is refused while VinculoEmpregaticio rows in the company database still use the code.
Imports SULibrary

Public Class clrVinculoRais
	Inherits SULibrary.SUControlador
	''' <summary>
	''' Insert/update switch: nonzero means the loaded code was not found and Grava will INSERT; 0
	''' means it exists and Grava will UPDATE. Assigned True it holds -1, which is why the
	''' "glfInclui = True" test in Grava's log text matches.
	''' </summary>
	Private glfInclui As Short
    ''' <summary>
    ''' The handlers below follow the control_event naming, e.g. mskcdVinculoRais_ButtonClick and
    ''' sbbButtonBar_Grava.
    ''' </summary>
    Public WithEvents mskcdVinculoRais As SUControls.ISUMask
    Public WithEvents txtdsVinculoRais As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdPrimeiroVincRais As SUControls.ISUCommandButton
    Public WithEvents cmdProximoVincRais As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoVincRais As SUControls.ISUCommandButton
    Public WithEvents cmdVincRaisAnterior As SUControls.ISUCommandButton

    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Configures the shared lookup globals (title, table, columns, return field, SQL) before
    ''' supConsultaTabela opens the query dialog; the selected code comes back in glbItemSelect.
    ''' </summary>
    Public Sub mskcdVinculoRais_ButtonClick()
		Try
			glbTituloConsulta = "Vínculo da RAIS"
			glbNomeTabela = "VinculoRais"
            glbCampo = "[cdVinculoRais][dsVinculoRais]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdVinculoRais"
            glbSQL = "Select * from VinculoRais order by dsVinculoRais"

            ' Platform 1 identifies the database by glbDatabase.Name; any other platform uses the
            ' ODBC connect string, and the unused one is blanked.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDatabase.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
            End If

            supConsultaTabela("")

            ' An empty selection means the dialog was cancelled, so focus just returns to the code
            ' field.
            If glbItemSelect <> "" Then
                mskcdVinculoRais.Text = glbItemSelect
                Leitura()
                supVoltaCampo(txtdsVinculoRais)
			Else
				supVoltaCampo(mskcdVinculoRais)
			End If

		Catch
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	''' <summary>
	''' Deletes the loaded row after a reference check, user confirmation and an authorization
	''' check, in that order.
	''' </summary>
	Public Sub sbbButtonBar_Exclui()
		Dim UmRegistroDeletado As Boolean

		Try
			' A blank description means no row is loaded, so there is nothing to delete.
			If Trim(txtdsVinculoRais.Text) = "" Then
				supVoltaCampo(txtdsVinculoRais)
				Exit Sub
			End If
			' -1 means the code is still used by VinculoEmpregaticio; 99 means the check query
			' itself could not run, and the delete stops silently.
			Select Case procuraVinculoRaisFuncionario(mskcdVinculoRais.Text)
				Case -1
					supSMsgBox("Existe vínculo empregatício cadastrado com este vínculo da rais!")
					supVoltaCampo(txtdsVinculoRais)
					Exit Sub
				Case 99
					Exit Sub
			End Select


			If Not supConfirmaExclusao() Then
				supVoltaCampo(txtdsVinculoRais)
				Exit Sub
			End If

			If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

			Try
				supBeginTrans()
				' If the DELETE cannot run, the transaction is rolled back, but the flag is still
				' set, so the Finally clears the form in that case too.
				If Not supCreateRecordset("Delete from VinculoRAIS where CdVinculoRAIS = " & Val(mskcdVinculoRais.Text), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.OpenSnapshot, glbPlataforma) Then
					supRollback()
					UmRegistroDeletado = True
					Exit Sub
				End If
                supLogAtualizacao(sbbButtonBar.Menu, "EXC VinculoRAIS-cdVinculoRAIS:" & mskcdVinculoRais.Text)
                ' Runs inside the open transaction, after the log entry and before the commit.
                DeletaFiltroResultadoCod(0, 0, 13)
				supCommitTrans()
				UmRegistroDeletado = True
			Catch
				supRollback()
				Throw
			End Try

		Catch
			supTrataErro(Err, Nothing)
		Finally
			' The flag is only set on the paths above, so cancelled confirmations, refused
			' authorization and handled exceptions leave the form as it is.
			If UmRegistroDeletado Then
				sbbButtonBar_Limpa()
			End If
		End Try
	End Sub

	''' <summary>
	''' Writes the description for the current code as an INSERT or UPDATE chosen by glfInclui, then
	''' clears the form on success.
	''' </summary>
	Public Sub sbbButtonBar_Grava()
		Dim strComando As String

		Try
			If Trim(txtdsVinculoRais.Text) = "" Then
				supSMsgBox("Falta informar a descrição do vínculo!", MsgBoxStyle.Exclamation)
				supVoltaCampo(txtdsVinculoRais)
				Exit Sub
			End If
			If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

			Try
				supBeginTrans()
				If glfInclui Then
					strComando = "Insert into VinculoRAIS (CdVinculoRAIS,DsVinculoRAIS) "
					' The code goes in through Val, so a code of "12" is written as the number 12.
					' The description is passed through supDuplicaAspas and enclosed in double
					' quotes.
					strComando = strComando & "Values (" & Val(mskcdVinculoRais.Text) & ",""" & supDuplicaAspas(txtdsVinculoRais.Text) & """)"
				Else
					strComando = "Update VinculoRAIS Set DsVinculoRAIS = """ & supDuplicaAspas(txtdsVinculoRais.Text) & """"
					strComando = strComando & "Where CdVinculoRAIS = " & Val(mskcdVinculoRais.Text)
				End If
				' On failure of the statement the transaction is rolled back and the form keeps
				' its values so the user can retry.
				If Not supCreateRecordset(strComando, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.OpenSnapshot, glbPlataforma) Then
					supRollback()
					Exit Sub
				End If
                supLogAtualizacao(sbbButtonBar.Menu, If(glfInclui = True, "INC", "ALT") & " VinculoRAIS-cdVinculoRAIS:" & mskcdVinculoRais.Text)
                DeletaFiltroResultadoCod(0, 0, 13)
				supCommitTrans()
			Catch
				supRollback()
				Throw
			End Try
			Call sbbButtonBar_Limpa()
		Catch
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	''' <summary>
	''' Prints every row in code order, using report layout 11, with the company name and the
	''' reference month (mm/yyyy) in the header.
	''' </summary>
	Public Sub sbbButtonBar_Imprime()
		Dim rdcConsulta As VBLibrary.DAORecordset
		Dim UmPrintGerado As Boolean

		Try
			If Not supCreateRecordset("Select * from VinculoRais order by cdVinculoRais", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.OpenForwardOnly, glbPlataforma, rdcConsulta) Then
				' Setting the flag here means a failed query still leads to the form being cleared
				' in Finally.
				UmPrintGerado = True
				Exit Sub
			End If
			If rdcConsulta.EOF Then
				supSMsgBox("Tabela vazia!",MsgBoxStyle.Exclamation)
				supVoltaCampo(mskcdVinculoRais)
				Exit Sub
			End If

            If Not supInicializaRelatorio(11, "<@" & glbNomeEmpresa & "@><@" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy") & "@>") Then
                supVoltaCampo(mskcdVinculoRais)
                Exit Sub
            End If

			Do While Not rdcConsulta.EOF
				' A cancelled report leaves the loop early but still reaches supFinalizaRelatorio.
				If glbRelatorioCancelado Then Exit Do


				glbColunas(1).dsTexto = CStr(rdcConsulta.Item("cdVinculoRais").Value)
				' Column 2 is filled with a single space between the code and the description.
				glbColunas(2).dsTexto = " "
				glbColunas(3).dsTexto = CStr(rdcConsulta.Item("DsVinculoRais").Value)
				supMontaImprimeLinhaDetalhe()

				rdcConsulta.MoveNext()
			Loop

			supFinalizaRelatorio()

            UmPrintGerado = True
        Catch
            supTrataErro(Err, Nothing)
        Finally
            If Not (rdcConsulta Is Nothing) Then
                rdcConsulta.Close()
            End If

            If UmPrintGerado Then
                sbbButtonBar_Limpa()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns the form to a new-entry state and pre-fills the code field with the suggested next
    ''' code from sequencia.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            Call Limpa_Form()
            Call sequencia()
            supVoltaCampo(mskcdVinculoRais)

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Each navigation handler disables its own button while querying, which blocks repeated
    ''' clicks. A loaded row puts the form in update mode, locks the code field and enables Grava
    ''' and Exclui according to the form's permissions.
    ''' </summary>
    Public Sub cmdPrimeiroVincRais_Click()
        Dim rdcConsulta As VBLibrary.DAORecordset

        Try
            cmdPrimeiroVincRais.Enabled = False

            If Not supCreateRecordset("Select top 1 * from VinculoRAIS Order by CdVinculoRAIS", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.OpenForwardOnly, glbPlataforma, rdcConsulta) Then
                cmdPrimeiroVincRais.Enabled = True
                Exit Sub
            End If
            If rdcConsulta.EOF Then
                supSMsgBox("Tabela vazia!", MsgBoxStyle.Exclamation)
                If mskcdVinculoRais.Enabled Then
                    supVoltaCampo(mskcdVinculoRais)
                Else
                    supVoltaCampo(txtdsVinculoRais)
                End If
                cmdPrimeiroVincRais.Enabled = True
                Exit Sub
            End If

            mskcdVinculoRais.Text = CStr(rdcConsulta.Item("cdVinculoRais").Value)
            txtdsVinculoRais.Text = CStr(rdcConsulta.Item("DsVinculoRais").Value)

            glfInclui = False

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(MyBase.Form)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(MyBase.Form)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdVinculoRais.Enabled = False
            supVoltaCampo(txtdsVinculoRais)

            cmdPrimeiroVincRais.Enabled = True

        Catch
            supTrataErro(Err, Nothing)
        Finally
            If Not (rdcConsulta Is Nothing) Then
                rdcConsulta.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Starts with an emptiness check so an empty table gives a message, not just a silent stop.
    ''' </summary>
    Public Sub cmdProximoVincRais_Click()
        Dim rdcConsulta As VBLibrary.DAORecordset

        Try
            cmdProximoVincRais.Enabled = False

            If Not supCreateRecordset("Select Top 1 CdVinculoRAIS From VinculoRAIS", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.OpenForwardOnly, glbPlataforma, rdcConsulta) Then
                cmdProximoVincRais.Enabled = True
                Exit Sub
            End If
            If rdcConsulta.EOF Then
                supSMsgBox("Tabela vazia!", MsgBoxStyle.Exclamation)
                If mskcdVinculoRais.Enabled Then
                    supVoltaCampo(mskcdVinculoRais)
                Else
                    supVoltaCampo(txtdsVinculoRais)
                End If
                cmdProximoVincRais.Enabled = True
                Exit Sub
            End If

            ' Finds the smallest code above the current one. With codes 1, 3 and 7 and "3" on
            ' screen, this loads 7. A blank field gives Val = 0, so it loads the first row. At the
            ' last row nothing is found and the form is left unchanged.
            If Not supCreateRecordset("Select Top 1 * from VinculoRAIS " & _
                                  "Where " & _
                                  "CdVinculoRAIS > " & Val(mskcdVinculoRais.Text) & " " & _
                                  "Order by CdVinculoRAIS", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.OpenForwardOnly, glbPlataforma, rdcConsulta) Then
                cmdProximoVincRais.Enabled = True
                Exit Sub
            End If
            If rdcConsulta.EOF Then
                If mskcdVinculoRais.Enabled Then
                    supVoltaCampo(mskcdVinculoRais)
                Else
                    supVoltaCampo(txtdsVinculoRais)
                End If
                cmdProximoVincRais.Enabled = True
                Exit Sub
            End If

            mskcdVinculoRais.Text = CStr(rdcConsulta.Item("cdVinculoRais").Value)
            txtdsVinculoRais.Text = CStr(rdcConsulta.Item("DsVinculoRais").Value)

            glfInclui = False

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(MyBase.Form)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(MyBase.Form)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdVinculoRais.Enabled = False
            supVoltaCampo(txtdsVinculoRais)

            cmdProximoVincRais.Enabled = True

        Catch
            supTrataErro(Err, Nothing)
        Finally
            If Not (rdcConsulta Is Nothing) Then
                rdcConsulta.Close()
            End If
        End Try
    End Sub

    Public Sub cmdUltimoVincRais_Click()
        Dim rdcConsulta As VBLibrary.DAORecordset

        Try
            cmdUltimoVincRais.Enabled = False

            ' Descending order makes the single row returned the highest code.
            If Not supCreateRecordset("Select Top 1 * from VinculoRAIS Order by CdVinculoRAIS Desc", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.OpenForwardOnly, glbPlataforma, rdcConsulta) Then
                cmdUltimoVincRais.Enabled = True
                Exit Sub
            End If
            If rdcConsulta.EOF Then
                supSMsgBox("Tabela vazia!", MsgBoxStyle.Exclamation)
                If mskcdVinculoRais.Enabled Then
                    supVoltaCampo(mskcdVinculoRais)
                Else
                    supVoltaCampo(txtdsVinculoRais)
                End If
                cmdUltimoVincRais.Enabled = True
                Exit Sub
            End If

            mskcdVinculoRais.Text = CStr(rdcConsulta.Item("cdVinculoRais").Value)
            txtdsVinculoRais.Text = CStr(rdcConsulta.Item("DsVinculoRais").Value)

            glfInclui = False

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(MyBase.Form)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(MyBase.Form)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdVinculoRais.Enabled = False
            supVoltaCampo(txtdsVinculoRais)

            cmdUltimoVincRais.Enabled = True

        Catch
            supTrataErro(Err, Nothing)

        Finally
            If Not (rdcConsulta Is Nothing) Then
                rdcConsulta.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors cmdProximoVincRais_Click but moves downward.
    ''' </summary>
    Public Sub cmdVincRaisAnterior_Click()
        Dim rdcConsulta As VBLibrary.DAORecordset

        Try
            cmdVincRaisAnterior.Enabled = False


            If Not supCreateRecordset("Select Top 1 CdVinculoRAIS From VinculoRAIS", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.OpenForwardOnly, glbPlataforma, rdcConsulta) Then
                cmdVincRaisAnterior.Enabled = True
                Exit Sub
            End If
            If rdcConsulta.EOF Then
                supSMsgBox("Tabela vazia!", MsgBoxStyle.Exclamation)
                If mskcdVinculoRais.Enabled Then
                    supVoltaCampo(mskcdVinculoRais)
                Else
                    supVoltaCampo(txtdsVinculoRais)
                End If
                cmdVincRaisAnterior.Enabled = True
                Exit Sub
            End If

            ' Descending order puts the largest code below the current one first. With codes 1, 3
            ' and 7 and "7" on screen, MoveFirst lands on 3.
            If Not supCreateRecordset("Select * From VinculoRAIS " & _
                                  "Where " & _
                                  "CdVinculoRAIS < " & Val(mskcdVinculoRais.Text) & " " & _
                                  "Order by CdVinculoRAIS Desc", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.OpenForwardOnly, glbPlataforma, rdcConsulta) Then
                cmdVincRaisAnterior.Enabled = True
                Exit Sub
            End If
            If rdcConsulta.EOF Then
                If mskcdVinculoRais.Enabled Then
                    supVoltaCampo(mskcdVinculoRais)
                Else
                    supVoltaCampo(txtdsVinculoRais)
                End If
                cmdVincRaisAnterior.Enabled = True
                Exit Sub
            End If

            rdcConsulta.MoveFirst()

            mskcdVinculoRais.Text = CStr(rdcConsulta.Item("cdVinculoRais").Value)
            txtdsVinculoRais.Text = CStr(rdcConsulta.Item("DsVinculoRais").Value)

            glfInclui = False

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(MyBase.Form)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(MyBase.Form)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdVinculoRais.Enabled = False
            supVoltaCampo(txtdsVinculoRais)

            cmdVincRaisAnterior.Enabled = True

        Catch
            supTrataErro(Err, Nothing)
        Finally
            If Not (rdcConsulta Is Nothing) Then
                rdcConsulta.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Applies the standard form properties, then clears the fields and suggests the first free
    ''' code.
    ''' </summary>
    Public Sub Form_Load()
        Try
            modGPLIB.ajustaPropriedadesPadrao(MyBase.Form)
            Call Limpa_Form()

            sequencia()

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the typed code. A match switches to update mode and shows the stored description;
    ''' no match switches to insert mode and keeps whatever description is on screen. Either way
    ''' Grava is enabled per permission and the code field is locked until the next clear.
    ''' </summary>
    Private Sub Leitura()
        Dim rdcConsulta As VBLibrary.DAORecordset

        Try
            If Not supCreateRecordset("Select Top 1 * from VinculoRAIS " & _
                                    "where CdVinculoRAIS = " & Val(mskcdVinculoRais.Text), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.OpenForwardOnly, glbPlataforma, rdcConsulta) Then
                ' If the query cannot run, the form state and glfInclui stay untouched.
                Exit Sub
            End If

            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(MyBase.Form)
            mskcdVinculoRais.Enabled = False

            If Not rdcConsulta.EOF Then
                glfInclui = False
                txtdsVinculoRais.Text = CStr(rdcConsulta.Item("DsVinculoRais").Value)
                sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(MyBase.Form)
            Else
                glfInclui = True
            End If

        Catch
            supTrataErro(Err, Nothing)
        Finally
            If Not (rdcConsulta Is Nothing) Then
                rdcConsulta.Close()
            End If
        End Try
    End Sub

    Private Sub Limpa_Form()
        Try
            mskcdVinculoRais.Text = ""
            txtdsVinculoRais.Text = ""
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            mskcdVinculoRais.Enabled = True

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Skips the lookup when focus moves to a navigation button or the button bar, so those actions
    ''' run against the current field without a read first.
    ''' </summary>
    Public Sub mskCdVinculoRais_Leave()
        Try

            If MyBase.Form.ActiveControl6 Is cmdProximoVincRais Then Exit Sub
            If MyBase.Form.ActiveControl6 Is cmdVincRaisAnterior Then Exit Sub
            If MyBase.Form.ActiveControl6 Is cmdPrimeiroVincRais Then Exit Sub
            If MyBase.Form.ActiveControl6 Is cmdUltimoVincRais Then Exit Sub
            If MyBase.Form.ActiveControl6 Is sbbButtonBar Then Exit Sub


            ' Leitura runs only for a valid, filled-in code.
            If Not supValidaCampo(mskcdVinculoRais) Then Exit Sub

            If Not supCampoPreenchido(mskcdVinculoRais) Then Exit Sub

            Leitura()

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The parameter shadows the control of the same name and is untyped. The check runs against
    ''' the company database (glbDataBaseEmpresa), not glbDatabase.
    ''' </summary>
    Private Function procuraVinculoRaisFuncionario(mskcdVinculoRais) As Short
        Dim rdcConsulta As VBLibrary.DAORecordset

        ' Returns 0 when no reference is found, -1 when at least one exists and 99 when the query
        ' cannot be created. A handled exception leaves whatever value was already set.
        procuraVinculoRaisFuncionario = 0

        Try

            If Not supCreateRecordset("SELECT CdVinculoRais from VinculoEmpregaticio " &
                                  "where CdVinculoRais = " & Val(mskcdVinculoRais), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenForwardOnly, glbPlataforma, rdcConsulta) Then
                procuraVinculoRaisFuncionario = 99
                Exit Function
            End If

            If rdcConsulta.RecordCount > 0 Then
                procuraVinculoRaisFuncionario = -1
            End If
        Catch
            supTrataErro(Err, Nothing)
        Finally
            If Not (rdcConsulta Is Nothing) Then
                rdcConsulta.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Suggests the next code to use, filling the first gap in the sequence starting at 1.
    ''' </summary>
    Private Sub sequencia()
        Dim rdcConsulta As VBLibrary.DAORecordset

        Try
            'verifica se existe Vinculo RAIS
            If Not supCreateRecordset("SELECT 1 FROM VinculoRAIS WHERE CdVinculoRAIS = 1", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.OpenForwardOnly, glbPlataforma, rdcConsulta) Then
                Exit Sub
            End If

            ' The check for code 1 catches a gap below the lowest code. With only codes 2 and 3
            ' present, the MIN query alone would suggest 4, but this branch suggests 1.
            If Not rdcConsulta.EOF Then
                'Procura o menor CdVinculoRAIS sem sucessor na sequência
                If Not supCreateRecordset("SELECT MIN(CdVinculoRAIS) as ProxSeq FROM VinculoRAIS VR1" & _
                                        " WHERE NOT EXISTS (SELECT 1 FROM VinculoRAIS VR2 WHERE VR2.CdVinculoRAIS = (VR1.CdVinculoRAIS+1))", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.OpenForwardOnly, glbPlataforma, rdcConsulta) Then
                    Exit Sub
                End If

                ' MIN over no rows yields Null, which falls back to code 1.
                If IsNull(rdcConsulta.Item("ProxSeq").Value) Then
                    mskcdVinculoRais.Text = "1"
                Else
                    mskcdVinculoRais.Text = rdcConsulta.Item("ProxSeq").Value + 1
                End If
            Else
                mskcdVinculoRais.Text = "1"
            End If

        Catch
            supTrataErro(Err, Nothing)
        Finally
            If Not (rdcConsulta Is Nothing) Then
                rdcConsulta.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Only runs the shared field validation and filled-in check; nothing is read or written here.
    ''' </summary>
    Public Sub txtdsVinculoRais_Leave()
        Try
            If Not supValidaCampo(txtdsVinculoRais) Then Exit Sub
            If Not supCampoPreenchido(txtdsVinculoRais) Then Exit Sub
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class

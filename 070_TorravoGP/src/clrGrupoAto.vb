' Maintains the AtoTipoMovimento table of legal-act movement types: it looks up, browses, inserts,
' updates, deletes and prints rows through the screen's code, description and
' reclassification-flag controls. A code entered in the code field, whether typed, picked from the
' lookup or reached by a navigation button, goes through Leitura. Leitura loads the row, records
' in glfInIncluir whether Grava must insert or update, and enables Grava and Exclui only for codes
' above 500. Form_Load and Limpa clear the form and propose the next free code through sequencia.
' Grava and Exclui write inside a transaction, log the change, call DeletaFiltroResultadoCod and
' clear the form.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUFORMS
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN

Public Class clrGrupoAto
  Inherits SULibrary.SUControlador

  ''' <summary>
  ''' Set by Leitura: -1 when the code has no row, so Grava issues an INSERT, and 0 when the row
  ''' exists, so Grava issues an UPDATE. Grava tests it as a Boolean, so any non-zero value means
  ''' insert.
  ''' </summary>
  Private glfInIncluir As Short

  Public WithEvents mskcdTipoMovimentoAto As SUControls.ISUMask
  Public WithEvents txtdsTipoMovimentoAto As SUControls.ISUMask
  Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
  Public WithEvents cmdFormaAnterior As SUControls.ISUCommandButton
  Public WithEvents chkReenquadramentoCargo As SUControls.ISUCheckBox
  Public WithEvents cmdPrimeiroForma As SUControls.ISUCommandButton
  Public WithEvents cmdProximoForma As SUControls.ISUCommandButton
  Public WithEvents cmdUltimoForma As SUControls.ISUCommandButton

  ''' <summary>
  ''' Fills the shared glb* globals that describe the table, columns, return field and SQL, then
  ''' calls supConsultaTabela, which returns the chosen code in glbItemSelect.
  ''' </summary>
  Sub mskcdTipoMovimentoAto_ButtonClick()

    Try

      DoEvents6()
      Screen6.MousePointer = MousePointerConstants.vbHourglass

      glbNomeDatabase = ""
      glbConnect = glbDatabaseEmpresaODBC.Connect
      glbTituloConsulta = "Tipo de Movimento Ato Legal"
      glbNomeTabela = "AtoTipoMovimento"
      glbCampo = "[cdTipoMovimentoAto][dsTipoMovimentoAto][ReenquadramentoCargo]"
      glbNomeColunas = "[Código] [Descrição] [Reenquad.]"
      glbRetorno = "cdTipoMovimentoAto"
      ' The UNION turns the flag into text: rows with 0 show 'Não' and rows with -1 show 'Sim'. A
      ' row holding any other flag value matches neither branch and is not listed.
      glbSQL = "Select cdTipoMovimentoAto, dsTipoMovimentoAto, 'Não' as ReenquadramentoCargo " & _
               "from AtoTipoMovimento Where inReenquadramentoCargo = 0 "
      glbSQL = glbSQL & "Union "
      glbSQL = glbSQL & "Select cdTipoMovimentoAto, dsTipoMovimentoAto, 'Sim' as ReenquadramentoCargo " & _
               "from AtoTipoMovimento Where inReenquadramentoCargo = -1"
      glbSQL = glbSQL & " order by dsTipoMovimentoAto"
      supConsultaTabela("", Nothing)

      ' An empty glbItemSelect means nothing was chosen, so focus goes back to the code field and
      ' no read happens.
      If glbItemSelect <> "" Then
        mskcdTipoMovimentoAto.Text = glbItemSelect
      Else
        supVoltaCampo(mskcdTipoMovimentoAto)
        Exit Sub
      End If

      If mskcdTipoMovimentoAto.Text = "" Then
        supVoltaCampo(mskcdTipoMovimentoAto)
      Else
        ' Leitura loads the chosen row and sets Grava and Exclui before focus moves on to the
        ' description.
        Leitura()
        supVoltaCampo(txtdsTipoMovimentoAto)
      End If

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    Finally
      Screen6.MousePointer = MousePointerConstants.vbDefault
    End Try

  End Sub

  ''' <summary>
  ''' Checks run in order: delete permission, a non-empty description, no referencing
  ''' MovimentoAtoLegal rows, user confirmation and menu authorization. Only then does the DELETE
  ''' run inside a transaction.
  ''' </summary>
  Sub sbbButtonBar_Exclui()

    Dim dbsConsulta As DAORecordset

    Try

      If Not supPermiteExclusao(Me.Form, False, True) Then
        Exit Sub
      End If

      If Trim(txtdsTipoMovimentoAto.Text) = "" Then
        supVoltaCampo(txtdsTipoMovimentoAto)
        Exit Sub
      End If

      Screen6.MousePointer = MousePointerConstants.vbHourglass

      ' CInt throws on non-numeric text, and the outer Catch reports that through supTrataErro.
      If Not supCreateRecordset("SELECT cdTipoMovimentoAto" & vbNewLine & _
                                "                    FROM MovimentoAtoLegal" & vbNewLine & _
                                "                    WHERE cdTipoMovimentoAto = " & CInt(mskcdTipoMovimentoAto.Text), _
                                0, _
                                glbDataBaseEmpresa, _
                                glbDatabaseEmpresaODBC, _
                                TipoRecordset.trSnapShot, _
                                glbPlataforma, _
                                dbsConsulta) Then Exit Sub

      ' A single referencing row is enough to block the delete. The Finally block still closes the
      ' recordset on this early exit.
      If Not dbsConsulta.EOF Then
        supSMsgBox("Existe pessoal cadastrado para este tipo de Movimento.", vbExclamation)
        Exit Sub
      End If

      dbsConsulta.Close()

      If Not supConfirmaExclusao() Then
        Exit Sub
      End If

      If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
        Exit Sub
      End If

      ' A failed DELETE rolls back and exits. An exception rolls back and is rethrown, so the
      ' outer Catch reports it and the code after the inner block never runs.
      Try
        supBeginTrans()

        If Not supCreateRecordset("DELETE * FROM AtoTipoMovimento" & vbNewLine & _
                                  "                        WHERE cdTipoMovimentoAto = " & CInt(mskcdTipoMovimentoAto.Text), _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.trExclusiveWrite, _
                                  glbPlataforma) Then
          supRollback()
          Exit Sub
        End If

        supLogAtualizacao(sbbButtonBar.Menu, "EXC Tipo Movto Ato:" & mskcdTipoMovimentoAto.Text)

        supCommitTrans()

      Catch ex As Exception
        supRollback()
        Throw
      End Try

      ' Runs only after a successful commit, because every rollback path exits or throws before
      ' reaching it.
      DeletaFiltroResultadoCod(0, 0, 35)

      supLimpaForm(Me.Form)

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    Finally
      If dbsConsulta IsNot Nothing Then dbsConsulta.Close()
      Screen6.MousePointer = MousePointerConstants.vbDefault
    End Try

  End Sub

  ''' <summary>
  ''' Runs only while this button is the form's active control. Disabling the button during the
  ''' query stops a second click from starting another lookup.
  ''' </summary>
  Sub cmdformaAnterior_Click()

    Dim dbsConsulta As DAORecordset

    Try

      If Me.Form.ActiveControl6 IsNot cmdFormaAnterior Then Exit Sub

      cmdFormaAnterior.Enabled = False

      Screen6.MousePointer = MousePointerConstants.vbHourglass

      ' The subquery picks the largest code below the current one. For example, with codes 3, 7
      ' and 12 and a current code of 10, it returns 7. Val turns empty or non-numeric text into 0,
      ' so a blank field asks for codes below 0.
      If Not supCreateRecordset("SELECT *" & vbNewLine & _
                                "                    FROM AtoTipoMovimento" & vbNewLine & _
                                "                    WHERE cdTipoMovimentoAto in" & vbNewLine & _
                                "                        (SELECT max(cdTipoMovimentoAto)" & vbNewLine & _
                                "                        FROM AtoTipoMovimento" & vbNewLine & _
                                "                        WHERE cdTipoMovimentoAto < " & CInt(Val(mskcdTipoMovimentoAto.Text)) & ")", _
                                0, _
                                glbDataBaseEmpresa, _
                                glbDatabaseEmpresaODBC, _
                                TipoRecordset.trSnapShot, _
                                glbPlataforma, _
                                dbsConsulta) Then Exit Sub

      ' No earlier row exists. Focus goes to the code field if it is still editable, meaning no
      ' record is loaded, and otherwise to the description.
      If dbsConsulta.EOF Then
        cmdFormaAnterior.Enabled = True
        If mskcdTipoMovimentoAto.Enabled Then
          supVoltaCampo(mskcdTipoMovimentoAto)
        Else
          supVoltaCampo(txtdsTipoMovimentoAto)
        End If
        Exit Sub
      End If

      mskcdTipoMovimentoAto.Text = dbsConsulta("cdTipoMovimentoAto").Value

      Leitura()

      supVoltaCampo(txtdsTipoMovimentoAto)

      cmdFormaAnterior.Enabled = True

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    Finally
      If dbsConsulta IsNot Nothing Then dbsConsulta.Close()
      Screen6.MousePointer = MousePointerConstants.vbDefault
    End Try

  End Sub

  ''' <summary>
  ''' Whether Grava inserts or updates comes from glfInIncluir as set by the last Leitura.
  ''' inOperacao only selects the INC or ALT prefix written to the log.
  ''' </summary>
  Sub sbbButtonBar_Grava()

    Dim strSQL As String
    Dim inOperacao As Short

    Try

      If Not supPermiteGravacao(Me.Form, False, True) Then
        Exit Sub
      End If

      If Trim(txtdsTipoMovimentoAto.Text) = "" Then
        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
        supVoltaCampo(txtdsTipoMovimentoAto)
        Exit Sub
      End If

      Screen6.MousePointer = MousePointerConstants.vbHourglass

      If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
        Exit Sub
      End If

      Try

        supBeginTrans()

        If glfInIncluir Then

          inOperacao = 0

          ' The description is enclosed in double quotes after supDuplicaAspas, and the checkbox
          ' maps 0 to 0 and any other value to -1. On insert, inTabelaMovimento is fixed at 1, and
          ' the UPDATE below leaves that column untouched.
          strSQL = "INSERT INTO AtoTipoMovimento (" & vbNewLine & _
                   "                            cdTipoMovimentoAto," & vbNewLine & _
                   "                            dsTipoMovimentoAto," & vbNewLine & _
                   "                            inReenquadramentoCargo," & vbNewLine & _
                   "                            inTabelaMovimento)" & vbNewLine & _
                   "                        VALUES (" & vbNewLine & _
                   "                            " & CInt(mskcdTipoMovimentoAto.Text) & "," & vbNewLine & _
                   "                            """ & supDuplicaAspas(txtdsTipoMovimentoAto.Text) & """," & vbNewLine & _
                   "                            " & If(chkReenquadramentoCargo.Value = 0, "0", "-1") & "," & vbNewLine & _
                   "                            1)"

        Else

          inOperacao = -1

          strSQL = "UPDATE AtoTipoMovimento" & vbNewLine & _
                   "                            SET dsTipoMovimentoAto = """ & supDuplicaAspas(txtdsTipoMovimentoAto.Text) & """," & vbNewLine & _
                   "                                inReenquadramentoCargo = " & If(chkReenquadramentoCargo.Value = 0, "0", "-1") & vbNewLine & _
                   "                            WHERE cdTipoMovimentoAto = " & CInt(mskcdTipoMovimentoAto.Text)

        End If

        ' A failed write rolls back and exits before logging, so nothing is committed or logged.
        If Not supCreateRecordset(strSQL, _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.trExclusiveWrite, _
                                  glbPlataforma) Then
          supRollback()
          Exit Sub
        End If

        supLogAtualizacao(sbbButtonBar.Menu, If(inOperacao = 0, "INC", "ALT") & " Tipo Movto Ato:" & mskcdTipoMovimentoAto.Text)

        supCommitTrans()

      Catch ex As Exception
        supRollback()
        Throw
      End Try

      ' As in Exclui, this runs only after the commit, and then the form is cleared for the next
      ' entry.
      DeletaFiltroResultadoCod(0, 0, 35)

      supLimpaForm(Me.Form)

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    Finally
      Screen6.MousePointer = MousePointerConstants.vbDefault
    End Try

  End Sub

  ''' <summary>
  ''' Reads every row ordered by code and checks for an empty table before any report setup. It then
  ''' prints a column header followed by one line per row.
  ''' </summary>
  Sub sbbButtonBar_Imprime()

    Dim dbsImprime As DAORecordset
    Dim gstLinha As String

    Try

      If Not supCreateRecordset("SELECT * FROM AtoTipoMovimento order by cdTipoMovimentoAto", _
                                0, _
                                glbDataBaseEmpresa, _
                                glbDatabaseEmpresaODBC, _
                                TipoRecordset.trSnapShot, _
                                glbPlataforma, _
                                dbsImprime) Then Exit Sub

      If dbsImprime.EOF Then
        supSMsgBox("Não existem dados para impressão.", vbExclamation)
        supVoltaCampo(mskcdTipoMovimentoAto)
        Exit Sub
      End If

      supParametrosConfiguracaoRelatorio(
        "C", 0, "Algru@@@.rel", 0, -1, 1
      )

      frmConfiguracoesRelatorio.Tag = "#PROTEGE#"

      ' The header parts are each wrapped in <@ @>: company name, report title, reference month as
      ' mm/yyyy, and a blank part. If initialization fails, the Finally block still closes the
      ' recordset.
      If Not supInicializaRelatorio(179, _
                                    "<@" & glbNomeEmpresa & "@>" & _
                                    "<@Relação Tipo Movimento Ato Legal@>" & _
                                    "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & _
                                    "<@ @>", _
                                    Nothing) Then Exit Sub

      Screen6.MousePointer = MousePointerConstants.vbHourglass

      gstLinha = "Código" & Space(10) & "Descrição" & Space(2)
      supImprimeLinha(gstLinha, "")

      Do While Not dbsImprime.EOF

        ' A cancelled report leaves the loop early, but supFinalizaRelatorio still runs.
        If glbRelatorioCancelado Then Exit Do

        ' After a page break the column header is printed again at the top of the new page.
        If glbSaltouPagina Then
          gstLinha = "Código" & Space(10) & "Descrição" & Space(2)
          supImprimeLinha(gstLinha, "")
        End If

        ' The "@@@@@@" format places the code in six characters, so 12 becomes "    12". Ten
        ' spaces then separate it from the description.
        gstLinha = Format6(dbsImprime("cdTipoMovimentoAto").Value, "@@@@@@", 0, 0) &
                   String6(10, " ") &
                   dbsImprime("dsTipoMovimentoAto").Value
        supImprimeLinha(gstLinha, "")

        dbsImprime.MoveNext()

      Loop

      supFinalizaRelatorio(Nothing)

      If Not mskcdTipoMovimentoAto.Enabled Then
        supVoltaCampo(txtdsTipoMovimentoAto)
      Else
        supVoltaCampo(mskcdTipoMovimentoAto)
      End If

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    Finally
      If dbsImprime IsNot Nothing Then dbsImprime.Close()
      Screen6.MousePointer = MousePointerConstants.vbDefault
    End Try

  End Sub

  ''' <summary>
  ''' Disables Grava and Exclui, clears the fields, proposes the next code and puts focus on the
  ''' code field, ready for a new entry.
  ''' </summary>
  Sub sbbButtonBar_Limpa()

    Try

      sbbButtonBar.Buttons("Grava").Enabled = False
      sbbButtonBar.Buttons("Exclui").Enabled = False

      Limpa_form()

      sequencia()

      supVoltaCampo(mskcdTipoMovimentoAto)

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub

  ''' <summary>
  ''' TOP 1 in ascending code order returns the lowest code. EOF here means the table is empty.
  ''' </summary>
  Sub cmdPrimeiroforma_Click()
    Dim dbsConsulta As DAORecordset

    Try

      If Me.Form.ActiveControl6 IsNot cmdPrimeiroForma Then Exit Sub

      cmdPrimeiroForma.Enabled = False

      Screen6.MousePointer = MousePointerConstants.vbHourglass

      If Not supCreateRecordset("SELECT TOP 1 * FROM AtoTipoMovimento " &
                                "ORDER BY cdTipoMovimentoAto",
                                0,
                                glbDataBaseEmpresa,
                                glbDatabaseEmpresaODBC,
                                TipoRecordset.trSnapShot,
                                glbPlataforma,
                                dbsConsulta) Then Exit Sub

      If dbsConsulta.EOF Then
        supVoltaCampo(mskcdTipoMovimentoAto)
        cmdPrimeiroForma.Enabled = True
        Exit Sub
      End If

      mskcdTipoMovimentoAto.Text = dbsConsulta("cdTipoMovimentoAto").Value

      Leitura()

      supVoltaCampo(txtdsTipoMovimentoAto)

      cmdPrimeiroForma.Enabled = True

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    Finally
      If dbsConsulta IsNot Nothing Then dbsConsulta.Close()
      Screen6.MousePointer = MousePointerConstants.vbDefault
    End Try

  End Sub

  Sub cmdProximoforma_Click()

    Dim dbsConsulta As DAORecordset

    Try

      If Me.Form.ActiveControl6 IsNot cmdProximoForma Then Exit Sub

      cmdProximoForma.Enabled = False

      Screen6.MousePointer = MousePointerConstants.vbHourglass

      ' Returns the smallest code greater than the current one. For example, with codes 3, 7 and
      ' 12 and a current code of 7, it returns 12. A blank field counts as 0, so the search starts
      ' above 0.
      If Not supCreateRecordset("SELECT TOP 1 *" & vbNewLine & _
                                "                    FROM AtoTipoMovimento" & vbNewLine & _
                                "                    WHERE cdTipoMovimentoAto > " & CInt(Val(mskcdTipoMovimentoAto.Text)) & vbNewLine & _
                                "                    ORDER BY cdTipoMovimentoAto",
                                0,
                                glbDataBaseEmpresa,
                                glbDatabaseEmpresaODBC,
                                TipoRecordset.trSnapShot,
                                glbPlataforma,
                                dbsConsulta) Then Exit Sub

      ' There is no later row, so the button is re-enabled and focus goes back just as in
      ' cmdformaAnterior_Click.
      If dbsConsulta.EOF Then
        cmdProximoForma.Enabled = True
        If mskcdTipoMovimentoAto.Enabled Then
          supVoltaCampo(mskcdTipoMovimentoAto)
        Else
          supVoltaCampo(txtdsTipoMovimentoAto)
        End If
        Exit Sub
      End If

      mskcdTipoMovimentoAto.Text = dbsConsulta("cdTipoMovimentoAto").Value

      Leitura()

      supVoltaCampo(txtdsTipoMovimentoAto)

      cmdProximoForma.Enabled = True

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    Finally
      If dbsConsulta IsNot Nothing Then dbsConsulta.Close()
      Screen6.MousePointer = MousePointerConstants.vbDefault
    End Try

  End Sub

  Sub cmdUltimoforma_Click()
    Dim dbsConsulta As DAORecordset

    Try

      If Me.Form.ActiveControl6 IsNot cmdUltimoForma Then Exit Sub

      cmdUltimoForma.Enabled = False

      Screen6.MousePointer = MousePointerConstants.vbHourglass

      ' Descending order with TOP 1 returns the highest code.
      If Not supCreateRecordset("SELECT TOP 1 * FROM AtoTipoMovimento " &
                                "ORDER BY cdTipoMovimentoAto DESC",
                                0,
                                glbDataBaseEmpresa,
                                glbDatabaseEmpresaODBC,
                                TipoRecordset.trSnapShot,
                                glbPlataforma,
                                dbsConsulta) Then Exit Sub

      If dbsConsulta.EOF Then
        supVoltaCampo(mskcdTipoMovimentoAto)
        cmdUltimoForma.Enabled = True
        Exit Sub
      End If

      mskcdTipoMovimentoAto.Text = dbsConsulta("cdTipoMovimentoAto").Value
      txtdsTipoMovimentoAto.Text = dbsConsulta("dsTipoMovimentoAto").Value

      Leitura()

      supVoltaCampo(txtdsTipoMovimentoAto)

      cmdUltimoForma.Enabled = True

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    Finally
      If dbsConsulta IsNot Nothing Then dbsConsulta.Close()
      Screen6.MousePointer = MousePointerConstants.vbDefault
    End Try

  End Sub

  ''' <summary>
  ''' Clears the form and proposes the next code without calling Leitura, so Grava and Exclui stay
  ''' disabled until a code is read.
  ''' </summary>
  Sub Form_Load()

    Try

      ajustaPropriedadesPadrao(Me.Form)

      Screen6.MousePointer = MousePointerConstants.vbHourglass

      Limpa_form()

      sequencia()

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    Finally
      Screen6.MousePointer = MousePointerConstants.vbDefault
    End Try

  End Sub

  ''' <summary>
  ''' Has no Catch block, so errors reach the caller's handler. The Finally block still closes the
  ''' recordset and resets the pointer.
  ''' </summary>
  Private Sub Leitura()

    Dim dbsLeitura As DAORecordset

    Try

      glfInIncluir = 0

      ' Codes of 500 or less are read-only here: Grava stays disabled for them whether or not the
      ' row exists. For example, code 501 with no row can be inserted, while an existing code 35
      ' can be neither saved nor deleted.
      If Val(mskcdTipoMovimentoAto.Text) > 500 Then
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
      Else
        sbbButtonBar.Buttons("Grava").Enabled = False
      End If

      ' Locking the code keeps the key fixed between the read and Grava or Exclui. Limpa_form
      ' unlocks it, and the navigation handlers use the Enabled state to choose where focus goes.
      mskcdTipoMovimentoAto.Enabled = False
      If Not supCreateRecordset("SELECT *" & vbNewLine & _
                                "                    FROM AtoTipoMovimento" & vbNewLine & _
                                "                    WHERE cdTipoMovimentoAto = " & CInt(Val(mskcdTipoMovimentoAto.Text)), _
                                0, _
                                glbDataBaseEmpresa, _
                                glbDatabaseEmpresaODBC, _
                                TipoRecordset.trSnapShot, _
                                glbPlataforma, _
                                dbsLeitura) Then Exit Sub

      ' With no row found, the description and checkbox keep whatever is on screen, and that
      ' content is used for the INSERT.
      If dbsLeitura.EOF Then
        glfInIncluir = -1
        Exit Sub
      End If

      txtdsTipoMovimentoAto.Text = dbsLeitura("dsTipoMovimentoAto").Value
      chkReenquadramentoCargo.Value = If(dbsLeitura("inReenquadramentoCargo").Value = 0, 0, 1)

      ' Exclui depends on the same above-500 rule, and it is set only when the row exists.
      If Val(mskcdTipoMovimentoAto.Text) > 500 Then
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
      Else
        sbbButtonBar.Buttons("Exclui").Enabled = False
      End If

    Finally
      If dbsLeitura IsNot Nothing Then dbsLeitura.Close()
      Screen6.MousePointer = MousePointerConstants.vbDefault
    End Try

  End Sub

  ''' <summary>
  ''' Resets the three fields, disables Grava and Exclui, and unlocks the code field so a new key
  ''' can be typed.
  ''' </summary>
  Private Sub Limpa_form()

    Try

      Screen6.MousePointer = MousePointerConstants.vbHourglass

      mskcdTipoMovimentoAto.Clear()
      txtdsTipoMovimentoAto.Clear()
      chkReenquadramentoCargo.Value = 0

      sbbButtonBar.Buttons("Grava").Enabled = False
      sbbButtonBar.Buttons("Exclui").Enabled = False

      mskcdTipoMovimentoAto.Enabled = True

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    Finally
      Screen6.MousePointer = MousePointerConstants.vbDefault
    End Try

  End Sub

  ''' <summary>
  ''' Leaving the code field for a navigation button skips the read, so that button's own query
  ''' decides which record loads.
  ''' </summary>
  Sub mskcdTipoMovimentoAto_Leave()

    Try

      If Me.Form.ActiveControl6 Is cmdProximoForma Then
        Exit Sub
      End If

      If Me.Form.ActiveControl6 Is cmdFormaAnterior Then
        Exit Sub
      End If

      If Me.Form.ActiveControl6 Is cmdPrimeiroForma Then
        Exit Sub
      End If

      If Me.Form.ActiveControl6 Is cmdUltimoForma Then
        Exit Sub
      End If

      ' The read needs a valid, filled code. Otherwise the handler returns without calling
      ' Leitura.
      If Not supValidaCampo(mskcdTipoMovimentoAto) Then Exit Sub

      If Not supCampoPreenchido(mskcdTipoMovimentoAto) Then Exit Sub

      Leitura()

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub

  ''' <summary>
  ''' Proposes MAX(code)+1 as the next code. For example, when the highest code is 512, the field
  ''' gets 513.
  ''' </summary>
  Private Sub sequencia()
    Dim dbsConsulta As DAORecordset

    Try
      If Not supCreateRecordset("SELECT MAX(cdTipoMovimentoAto) as Ultimoforma" &
                                " FROM AtoTipoMovimento ",
                                0,
                                glbDataBaseEmpresa,
                                glbDatabaseEmpresaODBC,
                                TipoRecordset.trSnapShot,
                                glbPlataforma,
                                dbsConsulta) Then Exit Sub

      ' MAX returns NULL on an empty table, and in that case the proposal is 1.
      If Not IsNull(dbsConsulta("Ultimoforma").Value) Then
        mskcdTipoMovimentoAto.Text = dbsConsulta("Ultimoforma").Value + 1
      Else
        mskcdTipoMovimentoAto.Text = "1"
      End If
    Finally
      If dbsConsulta IsNot Nothing Then dbsConsulta.Close()
    End Try
  End Sub

  Sub txtdsTipoMovimentoAto_Leave()

    Try

      ' The return value of supValidaCampo is ignored, so leaving the description field never
      ' blocks or triggers anything else.
      supValidaCampo(txtdsTipoMovimentoAto)

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub

  ''' <summary>
  ''' Passes the form to SUControlador, whose Form property all the handlers use through Me.Form.
  ''' </summary>
  Sub New(parForm As SUControls.ISUForm)
    MyBase.New(parForm)
  End Sub

End Class

' Keeps a process's expense rows and extra-budgetary account rows in in-memory containers, and
' keeps the process's item containers in step with them. Adding a new account creates one
' ItemContaExtra row for each row in ItemObjeto. Removing an expense or an account first deletes
' the matching ItemDespesa or ItemContaExtra rows and then the parent row. The item containers are
' reached through glfIProcesso.ProcessoItens, so the Processo property must be set to the owning
' process first, or the changes go to a separate fresh instance. Saving calls
' IProcessoDespesas_ExcluiProcessoDespesa first and then builds SQL for each expense row.
Imports SULibrary
Imports Newtonsoft.Json
Imports Torravo.LC.Comum

Partial Friend Class clsProcessoDespesas
  Implements IProcessoDespesas

  ''' <summary>
  ''' Expense rows, identified by dtAnoExercicio, cdDespesa, cdFonteRecurso and cdAplicacao
  ''' together, as RemoveProcessoDespesa searches them.
  ''' </summary>
  Private glfProcessoDespesa As New clsContainer
  ''' <summary>
  ''' Extra-budgetary rows, identified by cdUG and cdConta; dsRecurso and vlRecurso are the only
  ''' values overwritten when the same pair is inserted again.
  ''' </summary>
  Private glfProcessoExtraOrcamentario As New clsContainer

  ''' <summary>
  ''' Starts as a new IProcessoClass that is not linked to anything; the Processo property replaces
  ''' it with the process whose ProcessoItens containers the insert and remove methods change.
  ''' </summary>
  Private glfIProcesso As IProcesso = New IProcessoClass

  Private glfContratoDespesa As New clsContainer

  ''' <summary>
  ''' Hands out the container object itself, so callers and this class share the same rows;
  ''' assigning replaces the reference rather than copying rows into it.
  ''' </summary>
  Private Property IProcessoDespesas_ContratoDespesa() As clsContainer Implements IProcessoDespesas.ContratoDespesa
    Get
      IProcessoDespesas_ContratoDespesa = glfContratoDespesa
    End Get
    Set(ByVal vNewValue As clsContainer)
      glfContratoDespesa = vNewValue
    End Set
  End Property

  ''' <summary>
  ''' Returns False at once if IProcessoDespesas_ExcluiProcessoDespesa fails, so nothing is written.
  ''' Otherwise it walks every expense row from the first and stops with False at the first row
  ''' whose MontaSQLGravaProcessoDespesa call fails. An empty container gives True.
  ''' </summary>
  Public Function GravaProcessoDespesa() As Boolean Implements IProcessoDespesas.GravaProcessoDespesa

    If Not IProcessoDespesas_ExcluiProcessoDespesa Then
      GravaProcessoDespesa = False
      Exit Function
    End If

    ' Rewinds so that every row is visited, even if an earlier LocateWhere left the cursor in the
    ' middle.
    glfProcessoDespesa.MoveFirst()
    RegistroPossuiIDValido()
    Do While Not glfProcessoDespesa.EOF
      If Not MontaSQLGravaProcessoDespesa Then
        GravaProcessoDespesa = False
        Exit Function
      End If
      glfProcessoDespesa.MoveNext()
    Loop

    GravaProcessoDespesa = True
  End Function

  ''' <summary>
  ''' Reads whichever expense row the cursor is on; True only when its ID is set and greater than
  ''' zero.
  ''' </summary>
  Private Function RegistroPossuiIDValido() As Boolean
    RegistroPossuiIDValido = ((glfProcessoDespesa.FieldByName("ID").Value <> Nothing) And (glfProcessoDespesa.FieldByName("ID").Value > 0))
  End Function

  ''' <summary>
  ''' Updates or adds an account. Example: if cdUG 10 with cdConta 5 is absent and ItemObjeto holds
  ''' 3 items, one account row and 3 ItemContaExtra rows are added, each copying Lote, nrItem and
  ''' cdMaterial with qtdeitem and VL_ESTIMADO at 0. A second call with 10 and 5 only overwrites
  ''' dsRecurso and vlRecurso and adds no item rows.
  ''' </summary>
  Public Function InsereProcessoExtraOrcamentario(ByVal parcdUG As Integer,
                                                  ByVal parcdConta As Integer,
                                                  ByVal pardsRecurso As String,
                                                  ByVal parvlRecurso As Decimal,
                                                  ByRef parIndice As Integer) As Boolean Implements IProcessoDespesas.InsereProcessoExtraOrcamentario

    Try
      ' A row with the same cdUG and cdConta is updated in place instead of being duplicated.
      If glfProcessoExtraOrcamentario.LocateWhere("cdUG = " & parcdUG & " AND cdConta = " & parcdConta, True) Then
        glfProcessoExtraOrcamentario.FieldByName("dsRecurso").AsString = pardsRecurso
        glfProcessoExtraOrcamentario.FieldByName("vlRecurso").AsCurrency = parvlRecurso
      Else
        glfProcessoExtraOrcamentario.Insert()
        glfProcessoExtraOrcamentario.FieldByName("cdUG").AsInteger = parcdUG
        glfProcessoExtraOrcamentario.FieldByName("cdConta").AsInteger = parcdConta
        glfProcessoExtraOrcamentario.FieldByName("dsRecurso").AsString = pardsRecurso
        glfProcessoExtraOrcamentario.FieldByName("vlRecurso").AsCurrency = parvlRecurso

        'faz com que acompanhe a lógica de inserir as contas.

        glfIProcesso.ProcessoItens.ItemObjeto.MoveFirst()

        ' Every item gets a link row to the new account with zero quantity and zero estimated
        ' value, so each item appears under each account.
        While Not glfIProcesso.ProcessoItens.ItemObjeto.EOF

          glfIProcesso.ProcessoItens.ItemContaExtra.Insert()
          glfIProcesso.ProcessoItens.ItemContaExtra.FieldByName("Lote").AsInteger = glfIProcesso.ProcessoItens.ItemObjeto.FieldByName("Lote").AsInteger
          glfIProcesso.ProcessoItens.ItemContaExtra.FieldByName("nrItem").AsInteger = glfIProcesso.ProcessoItens.ItemObjeto.FieldByName("nrItem").AsInteger
          glfIProcesso.ProcessoItens.ItemContaExtra.FieldByName("cdMaterial").AsInteger = glfIProcesso.ProcessoItens.ItemObjeto.FieldByName("cdMaterial").AsInteger
          glfIProcesso.ProcessoItens.ItemContaExtra.FieldByName("cdUG").AsInteger = parcdUG
          glfIProcesso.ProcessoItens.ItemContaExtra.FieldByName("cdConta").AsInteger = parcdConta
          glfIProcesso.ProcessoItens.ItemContaExtra.FieldByName("dsRecurso").AsString = pardsRecurso
          glfIProcesso.ProcessoItens.ItemContaExtra.FieldByName("qtdeitem").AsCurrency = 0
          glfIProcesso.ProcessoItens.ItemContaExtra.FieldByName("VL_ESTIMADO").AsCurrency = 0

          glfIProcesso.ProcessoItens.ItemObjeto.MoveNext()

        End While


      End If
      ' parIndice receives the container's Index() after either branch, for the row just updated
      ' or inserted.
      parIndice = glfProcessoExtraOrcamentario.Index()

      InsereProcessoExtraOrcamentario = True
    Catch ex As Exception
      ' On failure the caught error number is raised again for the caller to handle.
      Err.Raise(Err.Number)
      InsereProcessoExtraOrcamentario = False
    End Try
  End Function

  Private Property IProcessoDespesas_ProcessoDespesa() As clsContainer Implements IProcessoDespesas.ProcessoDespesa
    Get
      IProcessoDespesas_ProcessoDespesa = glfProcessoDespesa
    End Get
    Set(ByVal vNewValue As clsContainer)
      glfProcessoDespesa = vNewValue
    End Set
  End Property

  Private Property IProcessoDespesas_Processo() As IProcesso Implements IProcessoDespesas.Processo
    Get
      IProcessoDespesas_Processo = glfIProcesso
    End Get
    Set(ByVal vNewValue As IProcesso)
      glfIProcesso = vNewValue
    End Set
  End Property

  Private Property IProcessoDespesas_ProcessoExtraOrcamentario() As clsContainer Implements IProcessoDespesas.ProcessoExtraOrcamentario
    Get
      IProcessoDespesas_ProcessoExtraOrcamentario = glfProcessoExtraOrcamentario
    End Get
    Set(ByVal vNewValue As clsContainer)
      glfProcessoExtraOrcamentario = vNewValue
    End Set
  End Property

  ''' <summary>
  ''' Removes the expense row that matches all four keys, together with every ItemDespesa row that
  ''' carries the same four values. If no expense row matches, nothing changes and the result is
  ''' still True.
  ''' </summary>
  Public Function RemoveProcessoDespesa(ByVal parDtAnoExercicio As Short,
                                        ByVal parcdDespesa As Integer,
                                        ByVal parcdFonteRecurso As Integer,
                                        ByVal parcdAplicacao As Integer) As Boolean Implements IProcessoDespesas.RemoveProcessoDespesa
    Try
      If glfProcessoDespesa.LocateWhere("dtAnoExercicio = " & parDtAnoExercicio & " AND cdDespesa = " & parcdDespesa & " AND cdFonteRecurso = " & parcdFonteRecurso & " AND cdAplicacao = " & parcdAplicacao, True) Then

        glfIProcesso.ProcessoItens.ItemDespesa.MoveFirst()
        ' A matching row is deleted without MoveNext, so the loop depends on Delete repositioning
        ' the cursor; only rows that are kept move the cursor forward explicitly.
        Do Until glfIProcesso.ProcessoItens.ItemDespesa.EOF
          ' Compares with the located expense row's fields, which equal the parameters because the
          ' row was found by them.
          If glfIProcesso.ProcessoItens.ItemDespesa.FieldByName("cdDespesa").AsInteger = glfProcessoDespesa.FieldByName("cdDespesa").AsInteger _
                  And glfIProcesso.ProcessoItens.ItemDespesa.FieldByName("cdFonteRecurso").AsInteger = glfProcessoDespesa.FieldByName("cdFonteRecurso").AsInteger _
                  And glfIProcesso.ProcessoItens.ItemDespesa.FieldByName("cdAplicacao").AsInteger = glfProcessoDespesa.FieldByName("cdAplicacao").AsInteger _
                  And glfIProcesso.ProcessoItens.ItemDespesa.FieldByName("dtAnoExercicio").AsInteger = glfProcessoDespesa.FieldByName("dtAnoExercicio").AsInteger Then
            glfIProcesso.ProcessoItens.ItemDespesa.Delete()
          Else
            glfIProcesso.ProcessoItens.ItemDespesa.MoveNext()
          End If
        Loop

        ' The parent row is deleted last, so its keys can still be read during the item loop
        ' above.
        glfProcessoDespesa.Delete()
      End If
      RemoveProcessoDespesa = True

    Catch ex As Exception
      Err.Raise(Err.Number)
      RemoveProcessoDespesa = False
    End Try

  End Function

  ''' <summary>
  ''' Uses the same pattern for accounts: deletes every ItemContaExtra row with the same cdUG and
  ''' cdConta, then the account row. Returns True when no account matches.
  ''' </summary>
  Public Function RemoveProcessoExtraOrcamentario(ByVal parcdUG As Integer,
                                                  ByVal parcdConta As Integer) As Boolean Implements IProcessoDespesas.RemoveProcessoExtraOrcamentario
    Try
      If glfProcessoExtraOrcamentario.LocateWhere("cdUG = " & parcdUG & " AND cdConta = " & parcdConta, True) Then

        glfIProcesso.ProcessoItens.ItemContaExtra.MoveFirst()

        ' Matching rows are deleted without MoveNext; only rows that are kept advance the cursor.
        While Not glfIProcesso.ProcessoItens.ItemContaExtra.EOF
          If glfIProcesso.ProcessoItens.ItemContaExtra.FieldByName("cdUG").AsInteger = glfProcessoExtraOrcamentario.FieldByName("cdUG").AsInteger _
                  And glfIProcesso.ProcessoItens.ItemContaExtra.FieldByName("cdConta").AsInteger = glfProcessoExtraOrcamentario.FieldByName("cdConta").AsInteger Then
            glfIProcesso.ProcessoItens.ItemContaExtra.Delete()
          Else
            glfIProcesso.ProcessoItens.ItemContaExtra.MoveNext()
          End If
        End While

        glfProcessoExtraOrcamentario.Delete()
      End If

      RemoveProcessoExtraOrcamentario = True
    Catch ex As Exception
      Err.Raise(Err.Number)
      RemoveProcessoExtraOrcamentario = False
    End Try

  End Function


End Class

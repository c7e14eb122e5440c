' Saves and restores the values of a form's input controls in the FORMS_PROPRIEDADES table. Rows
' can be keyed by exercise year, management unit code, user, form name, control name and
' control-array index. GravaPropriedades checks its arguments and hands off to
' subGravaPropriedades, which inside one transaction tests for existing rows and then deletes,
' updates or inserts. CarregaPropriedades reads the matching rows and writes each stored value
' back into the control it names. Both paths build their filters with funGetWhere, so saving and
' loading must get the same flags and arguments for rows to be found again.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls
Imports VBLibrary
Public Module modFormPropriedades

  ''' <summary>
  ''' Public entry for saving. parIdxObjeto is ByRef, so a caller passing a variable sees it reset
  ''' to -1 when an option or check control array is given.
  ''' </summary>
  Sub GravaPropriedades(ByVal parPorExercicio As Boolean, _
                        ByVal parPorUG As Boolean, _
                        ByVal parPorUsuario As Boolean, _
                        ByVal parForm As VB6Form, _
               Optional ByVal parObjeto As Object = Nothing, _
               Optional ByRef parIdxObjeto As Short = -1, _
               Optional ByVal parUG As Short = -1, _
               Optional ByVal parPropriedadeDoSistema As Boolean = False)

    If parPorUG And parUG = -1 Then
      'Somente verifica o UG se a propriedade for definida por UG.
      supSMsgBox("Propriedades definidas por UG, porém a UG não foi informada.", vbExclamation)
      Exit Sub
    End If

    ' A reset index makes subAltera and subInclui walk every element of the array instead of
    ' writing a single element.
    If Not parObjeto Is Nothing And funIsControlArray(parObjeto) Then
      'Objeto é um array de objetos de opção ou de seleção,
      'fixa-se então o índice em -1 para efeito de comparação.
      If TypeOf parObjeto(parObjeto.LBound) Is VB6SSOption Or _
         TypeOf parObjeto(parObjeto.LBound) Is VB6OptionButton Or _
         TypeOf parObjeto(parObjeto.LBound) Is VB6SSCheck Or _
         TypeOf parObjeto(parObjeto.LBound) Is VB6CheckBox Then

        parIdxObjeto = -1
      End If
    End If


    ' The possibly reset index is what reaches the write path.
    subGravaPropriedades(parPorExercicio, parPorUG, parPorUsuario, parForm, parObjeto, parIdxObjeto, parUG, parPropriedadeDoSistema)

  End Sub

  ''' <summary>
  ''' Reads the stored values for the given scope and applies them to parForm's controls. With no
  ''' parObjeto, every saved control of the form is loaded.
  ''' </summary>
  Sub CarregaPropriedades(ByVal parPorExercicio As Boolean, _
                          ByVal parPorUG As Boolean, _
                          ByVal parPorUsuario As Boolean, _
                          ByVal parForm As VB6Form, _
                 Optional ByVal parObjeto As Object = Nothing, _
                 Optional ByVal parIdxObjeto As Short = -1, _
                 Optional ByVal parUG As Short = -1, _
                 Optional ByVal parPropriedadeDoSistema As Boolean = False)

    Dim lngSQLProp As String
    Dim objPropriedades As New clsContainer

    ' Only name, index and value are selected, because the scope columns are already fixed by the
    ' filter.
    lngSQLProp = "SELECT nmObjeto, idxObjeto, vlObjeto" & _
                 " FROM FORMS_PROPRIEDADES"

    lngSQLProp = lngSQLProp & funGetWhere(parPorExercicio, parPorUG, parPorUsuario, parForm, parObjeto, parIdxObjeto, parUG, , , parPropriedadeDoSistema)

    ' The result is held in a clsContainer that subCarregaPropriedadesForm walks row by row with
    ' EOF and MoveNext.
    objPropriedades.LoadFromSQL(lngSQLProp, glbDataBasePAODBC, 0, False)

    subCarregaPropriedadesForm(objPropriedades, parForm)

  End Sub

  ''' <summary>
  ''' Tests for at least one row under the same filter that the update or delete would use, so
  ''' subGravaPropriedades can choose between update and insert.
  ''' </summary>
  Private Function funExistePropriedade(ByVal parPorExercicio As Boolean, _
                                        ByVal parPorUG As Boolean, _
                                        ByVal parPorUsuario As Boolean, _
                                        ByVal parForm As VB6Form, _
                               Optional ByVal parObjeto As Object = Nothing, _
                               Optional ByVal parIdxObjeto As Short = -1, _
                               Optional ByVal parUG As Short = Nothing, _
                               Optional ByVal parPropriedadeDoSistema As Boolean = False) As Boolean

    Dim lngSQLProp As String
    Dim objPropriedades As New clsContainer

    ' TOP 1 stops the query at the first hit, since only the presence of a row matters.
    lngSQLProp = "SELECT TOP 1 1" & _
                 " FROM FORMS_PROPRIEDADES"

    lngSQLProp = lngSQLProp & funGetWhere(parPorExercicio, parPorUG, parPorUsuario, parForm, parObjeto, parIdxObjeto, parUG, , , parPropriedadeDoSistema)

    objPropriedades.LoadFromSQL(lngSQLProp, glbDataBasePAODBC, 0, False)

    ' True when the container holds at least one row.
    funExistePropriedade = objPropriedades.Count > 0

  End Function


  ''' <summary>
  ''' Builds the WHERE clause shared by every statement in this module. Each enabled condition is
  ''' joined to the previous one with AND. A column whose flag is off is left out of the filter
  ''' entirely, so rows with any value in it match.
  ''' </summary>
  Private Function funGetWhere(ByVal parPorExercicio As Boolean, _
                               ByVal parPorUG As Boolean, _
                               ByVal parPorUsuario As Boolean, _
                               ByVal parForm As VB6Form, _
                      Optional ByVal parObjeto As Object = Nothing, _
                      Optional ByVal parIdxObjeto As Short = -1, _
                      Optional ByVal parUG As Short = Nothing, _
                      Optional ByVal CarregandoPropriedade As Boolean = False, _
                      Optional ByVal ControlArrayVerificarIndice As Boolean = False, _
                      Optional ByVal parPropriedadeDoSistema As Boolean = False) As String

    Dim parWhere As String
    parWhere = " WHERE "

    ' VerificarObjeto records whether a condition has already been written, so that AND goes only
    ' between conditions.
    Dim VerificarObjeto As Boolean

    ' For example, with exercise and user on, UG off, a normal form and a single control txtX at
    ' index -1, the result is " WHERE  dtExercicio = <exercise> AND cdUsuario = <user> AND nmForm
    ' = '<form>' AND nmObjeto = 'txtX'".
    If parPorExercicio Then
      parWhere = parWhere & " dtExercicio = " & glbExercicio
      VerificarObjeto = True
    End If

    If parPorUG Then
      If VerificarObjeto Then
        parWhere = parWhere & " AND "
      End If
      parWhere = parWhere & "cdUnidadeGestora = " & parUG
      VerificarObjeto = True
    End If

    If parPorUsuario Then
      If VerificarObjeto Then
        parWhere = parWhere & " AND "
      End If
      parWhere = parWhere & "cdUsuario = " & glbCdUsuario
      VerificarObjeto = True
    End If

    ' System properties are not tied to a form, so nmForm is left out of the filter for them, and
    ' subGetValues stores null there.
    If Not parPropriedadeDoSistema Then
      If VerificarObjeto Then
        parWhere = parWhere & " AND "
      End If
      parWhere = parWhere & "nmForm = '" & parForm.Name & "'"
      VerificarObjeto = True
    End If


    If Not parObjeto Is Nothing Then
      If VerificarObjeto Then
        parWhere = parWhere & " AND "
      End If
      ' For a control array the name is taken from its first element. With
      ' ControlArrayVerificarIndice set, an element whose Index is 0 or more counts as a single
      ' control and uses its own Name.
      If funIsControlArray(parObjeto, ControlArrayVerificarIndice) Then
        parWhere = parWhere & "nmObjeto = '" & parObjeto(parObjeto.LBound).Name & "'"
      Else
        parWhere = parWhere & "nmObjeto = '" & parObjeto.Name & "'"
      End If
      VerificarObjeto = True
    End If

    ' The index condition is added only when an object is given and the index is 0 or more, so -1
    ' matches every index of that name.
    If Not parObjeto Is Nothing And parIdxObjeto > -1 Then
      If VerificarObjeto Then
        parWhere = parWhere & " AND "
      End If
      parWhere = parWhere & "idxObjeto = " & parIdxObjeto
      VerificarObjeto = True
    End If

    funGetWhere = parWhere

  End Function

  ''' <summary>
  ''' Runs the existence check and the write inside one transaction, so they commit or roll back
  ''' together.
  ''' </summary>
  Private Sub subGravaPropriedades(ByVal parPorExercicio As Boolean, _
                                   ByVal parPorUG As Boolean, _
                                   ByVal parPorUsuario As Boolean, _
                                   ByVal parForm As VB6Form, _
                          Optional ByVal parObjeto As Object = Nothing, _
                          Optional ByVal parIdxObjeto As Short = -1, _
                          Optional ByVal parUG As Short = 0, _
                          Optional ByVal parPropriedadeDoSistema As Boolean = False)

    Dim lngExistePropriedade As Boolean

    Try

      Call sugBeginTrans()

      ' The existence check runs inside the transaction before the branch below.
      lngExistePropriedade = funExistePropriedade(parPorExercicio, parPorUG, parPorUsuario, parForm, parObjeto, parIdxObjeto, parUG, parPropriedadeDoSistema)

      ' With no object the whole form is being saved, so any matching rows are removed first and
      ' then rewritten by subInclui in the Else branch below.
      If parObjeto Is Nothing And lngExistePropriedade Then
        Call subExclui(parPorExercicio, parPorUG, parPorUsuario, parForm, parObjeto, parIdxObjeto, parUG, parPropriedadeDoSistema)
      End If

      ' Update applies only when an object was named and already has a row. Every other case,
      ' including the whole-form case just cleared, inserts.
      If Not parObjeto Is Nothing And lngExistePropriedade Then
        Call subAltera(parPorExercicio, parPorUG, parPorUsuario, parForm, parObjeto, parIdxObjeto, parUG, parPropriedadeDoSistema)
      Else
        Call subInclui(parPorExercicio, parPorUG, parPorUsuario, parForm, parObjeto, parIdxObjeto, parUG, parPropriedadeDoSistema)
      End If

      Call sugCommitTrans()

    Catch ex As Exception

      ' Rolls back only if a transaction is still open.
      If glbInTransacao Then
        Call sugRollback()
      End If

      ' Shows a translated message only when Err carries a description.
      If Err.Description <> "" Then
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbExclamation)
      End If

    End Try

  End Sub

  ''' <summary>
  ''' Deletes every row matched by funGetWhere. With no object, that is all rows of the form within
  ''' the chosen scope.
  ''' </summary>
  Private Sub subExclui(ByVal parPorExercicio As Boolean, _
                        ByVal parPorUG As Boolean, _
                        ByVal parPorUsuario As Boolean, _
                        ByVal parForm As VB6Form, _
               Optional ByVal parObjeto As Object = Nothing, _
               Optional ByVal parIdxObjeto As Short = -1, _
               Optional ByVal parUG As Short = 0, _
               Optional ByVal parPropriedadeDoSistema As Boolean = False)

    Dim lngSQLProp As String

    lngSQLProp = "DELETE FROM FORMS_PROPRIEDADES"

    lngSQLProp = lngSQLProp & funGetWhere(parPorExercicio, parPorUG, parPorUsuario, parForm, parObjeto, parIdxObjeto, parUG, , , parPropriedadeDoSistema)

    supCreateRecordset(lngSQLProp, 512, glbDataBasePA, glbDataBasePAODBC, TipoSomenteLeitura, 2)

  End Sub

  ''' <summary>
  ''' Writes the controls' current Text into vlObjeto for rows that already exist.
  ''' </summary>
  Private Sub subAltera(ByVal parPorExercicio As Boolean, _
                        ByVal parPorUG As Boolean, _
                        ByVal parPorUsuario As Boolean, _
                        ByVal parForm As VB6Form, _
               Optional ByVal parObjeto As Object = Nothing, _
               Optional ByVal parIdxObjeto As Short = -1, _
               Optional ByVal parUG As Short = 0, _
               Optional ByVal parPropriedadeDoSistema As Boolean = False)

    Dim lngSQLProp As String
    Dim VerificarObjeto As Boolean

    lngSQLProp = "UPDATE FORMS_PROPRIEDADES SET"

    ' Note that only the array test is used here, not whether parObjeto is Nothing.
    ' subGravaPropriedades reaches this routine only with an object.
    VerificarObjeto = funIsControlArray(parObjeto)

    ' A single control, or one chosen element of an array, gets one UPDATE with the index passed
    ' in.
    If Not VerificarObjeto Or (VerificarObjeto And parIdxObjeto > -1) Then
      If funIsValidControl(parObjeto) Then
        supCreateRecordset(lngSQLProp & "  vlObjeto = '" & supDuplicaAspas(parObjeto.Text) & "'" & _
        funGetWhere(parPorExercicio, parPorUG, parPorUsuario, parForm, parObjeto, parIdxObjeto, parUG, , , parPropriedadeDoSistema), 512, glbDataBasePA, glbDataBasePAODBC, TipoSomenteLeitura, 2)
      End If
    ElseIf VerificarObjeto Then
      Dim VarContador As Short
      Dim parObj
      ' An array with index -1 gets one UPDATE per element, each filtered by that element's own
      ' Index.
      For VarContador = parObjeto.LBound To parObjeto.UBound
        parObj = parObjeto(VarContador)
        If funIsValidControl(parObj) Then
          ' True for ControlArrayVerificarIndice makes funGetWhere take the element's own Name
          ' rather than the first element's.
          supCreateRecordset(lngSQLProp & "  vlObjeto = '" & supDuplicaAspas(parObj.Text) & "'" & _
          funGetWhere(parPorExercicio, parPorUG, parPorUsuario, parForm, parObj, parObj.Index, parUG, , True, parPropriedadeDoSistema), 512, glbDataBasePA, glbDataBasePAODBC, TipoSomenteLeitura, 2)
        End If
      Next
    End If

  End Sub

  ''' <summary>
  ''' Inserts one row per control to be saved, each built from the INSERT prefix plus the VALUES
  ''' list from subGetValues.
  ''' </summary>
  Private Sub subInclui(ByVal parPorExercicio As Boolean, _
                        ByVal parPorUG As Boolean, _
                        ByVal parPorUsuario As Boolean, _
                        ByVal parForm As VB6Form, _
               Optional ByVal parObjeto As Object = Nothing, _
               Optional ByVal parIdxObjeto As Short = -1, _
               Optional ByVal parUG As Short = 0, _
               Optional ByVal parPropriedadeDoSistema As Boolean = False)

    Dim lngSQLProp As String
    Dim VerificarObjeto As Boolean
    Dim lngSQLConjunto As String
    Dim lngIDX As Short
    Dim objControle

    lngSQLProp = "INSERT INTO FORMS_PROPRIEDADES " & _
                 "(dtExercicio, cdUnidadeGestora, cdUsuario, nmForm, nmObjeto, idxObjeto, vlObjeto) " & _
                 "VALUES("

    VerificarObjeto = funIsControlArray(parObjeto)

    ' And binds tighter than Or here, so this reads as a non-null single control, or an array with
    ' an index of 0 or more. Either case inserts one row.
    If Not parObjeto Is Nothing And Not VerificarObjeto Or (VerificarObjeto And parIdxObjeto > -1) Then
      If funIsValidControl(parObjeto) Then
        lngSQLConjunto = lngSQLProp
        objControle = parObjeto
        subGetValues(parPorExercicio, parPorUG, parUG, parPorUsuario, parPropriedadeDoSistema, parForm, objControle, lngSQLConjunto)
        supCreateRecordset(lngSQLConjunto, 512, glbDataBasePA, glbDataBasePAODBC, TipoSomenteLeitura, 2)
      End If
    Else
      ' An array with index -1 inserts one row for each valid element from LBound to UBound.
      If Not parObjeto Is Nothing Then
        For lngIDX = parObjeto.LBound To parObjeto.UBound
          objControle = parObjeto(lngIDX)
          If funIsValidControl(objControle) Then
            ' The prefix is copied afresh each time because subGetValues appends to its ByRef
            ' argument.
            lngSQLConjunto = lngSQLProp
            subGetValues(parPorExercicio, parPorUG, parUG, parPorUsuario, parPropriedadeDoSistema, parForm, objControle, lngSQLConjunto)
            supCreateRecordset(lngSQLConjunto, 512, glbDataBasePA, glbDataBasePAODBC, TipoSomenteLeitura, 2)
          End If
        Next
      Else
        ' With no object, every control of the form that funIsValidControl accepts gets its own
        ' row. Other control types are skipped.
        For Each objControle In parForm.Controls6()
          If funIsValidControl(objControle) Then
            lngSQLConjunto = lngSQLProp
            subGetValues(parPorExercicio, parPorUG, parUG, parPorUsuario, parPropriedadeDoSistema, parForm, objControle, lngSQLConjunto)
            supCreateRecordset(lngSQLConjunto, 512, glbDataBasePA, glbDataBasePAODBC, TipoSomenteLeitura, 2)
          End If
        Next
      End If
    End If

  End Sub

  ''' <summary>
  ''' Appends the VALUES list in the column order of the INSERT in subInclui, writing null for each
  ''' scope that is switched off. Example: exercise and user on, UG off, single control txtX gives
  ''' "&lt;exercise&gt;,null,&lt;user&gt;,'&lt;form&gt;','txtX',null,'&lt;text&gt;')".
  ''' </summary>
  Private Sub subGetValues(ByVal parPorExercicio As Boolean, _
                           ByVal parPorUG As Boolean, _
                           ByVal parUG As Short, _
                           ByVal parPorUsuario As Boolean, _
                           ByVal parPropriedadeDoSistema As Boolean, _
                           ByVal parForm As VB6Form, _
                           ByVal parObj As Object, _
                           ByRef parSQL As String)

    If parPorExercicio Then
      parSQL = parSQL & glbExercicio
    Else
      parSQL = parSQL & "null"
    End If

    parSQL = parSQL & ","

    If parPorUG Then
      parSQL = parSQL & parUG
    Else
      parSQL = parSQL & "null"
    End If

    parSQL = parSQL & ","

    If parPorUsuario Then
      parSQL = parSQL & glbCdUsuario
    Else
      parSQL = parSQL & "null"
    End If

    If Not parPropriedadeDoSistema Then
      parSQL = parSQL & ",'" & parForm.Name & "'"
    Else
      parSQL = parSQL & ",null"
    End If

    parSQL = parSQL & ",'" & parObj.Name & "'"

    parSQL = parSQL & ","

    ' The index is stored only for controls recognised as array members. Otherwise idxObjeto is
    ' null, and the loader reads that as no index.
    If funIsControlArray(parObj) Then
      parSQL = parSQL & parObj.Index
    Else
      parSQL = parSQL & "null"
    End If

    ' The control's Text passes through supDuplicaAspas before it is placed between single quotes.
    parSQL = parSQL & ",'" & supDuplicaAspas(parObj.Text) & "')"

  End Sub

  ''' <summary>
  ''' Decides whether parObjeto is a control array. With On Error Resume Next, a failing step is
  ''' skipped, and the result keeps whatever value was last assigned.
  ''' </summary>
  Private Function funIsControlArray(ByVal parObjeto As Object, _
                            Optional ByVal VerificarIndice As Boolean = False) As Boolean

    On Error Resume Next

    Dim lngRetorno As Boolean

    ' A type name of "Object" is taken as an array on its own.
    lngRetorno = VB6Methods.TypeName6(parObjeto) = "Object"

    If Not lngRetorno Then
      ' Otherwise it is an array member when looking up its Name on the parent returns something
      ' other than the object itself.
      lngRetorno = Not parObjeto.Parent.Controls6(parObjeto.Name) Is parObjeto
      ' VerificarIndice lets a single element with Index 0 or more be treated as a plain control.
      If VerificarIndice And lngRetorno Then
        If parObjeto.Index >= 0 Then
          lngRetorno = False
        End If
      End If
    End If

    funIsControlArray = lngRetorno

  End Function

  ''' <summary>
  ''' Only masked text fields, check boxes, option buttons and combo boxes are saved or loaded.
  ''' Every other control type is ignored by both paths.
  ''' </summary>
  Private Function funIsValidControl(ByVal parObjeto As Object) As Boolean
    funIsValidControl = TypeOf parObjeto Is SUMask Or _
                        TypeOf parObjeto Is VB6SSCheck Or
                        TypeOf parObjeto Is VB6CheckBox Or
                        TypeOf parObjeto Is VB6SSOption Or
                        TypeOf parObjeto Is VB6OptionButton Or
                        TypeOf parObjeto Is VB6ComboBox
  End Function

  ''' <summary>
  ''' Walks the loaded rows and puts each value into the matching control. Rows whose control is
  ''' missing or of another type are skipped without error.
  ''' </summary>
  Private Sub subCarregaPropriedadesForm(ByVal parPropriedades As clsContainer, _
                                         ByVal parForm As VB6Form, _
                                Optional ByVal parPropriedadeDoSistema As Boolean = False)

    Dim objControle
    Dim lngNMObjeto As String
    Dim lngIDXObjeto As Short
    Dim lngVLObjeto As String

    lngNMObjeto = ""

    Do While Not parPropriedades.EOF

      lngNMObjeto = parPropriedades.FieldByName("nmObjeto").AsString
      ' A null idxObjeto becomes -1, meaning the row belongs to a single control.
      lngIDXObjeto = CShort(If(IsNull(parPropriedades.FieldByName("idxObjeto").AsInteger), -1, parPropriedades.FieldByName("idxObjeto").AsInteger))
      lngVLObjeto = parPropriedades.FieldByName("vlObjeto").AsString

      If lngIDXObjeto > -1 Then
        'Se for controle de matriz, será incluído no controle "_999",
        'sendo "999" o Index do controle de matriz.
        lngNMObjeto = lngNMObjeto & String.Format("_{0:000}", lngIDXObjeto)
      End If

      ' For example, a row with nmObjeto "optTipo" and idxObjeto 2 is looked up as "optTipo_002".
      objControle = parForm.Controls6(lngNMObjeto)

      If Not objControle Is Nothing And _
         (funIsValidControl(objControle) Or _
          funIsControlArray(objControle)) Then
        ' If the name resolved to an array, the stored index picks the element to fill.
        If funIsControlArray(objControle) AndAlso lngIDXObjeto >= 0 Then
          objControle = objControle(lngIDXObjeto)
        End If
        If Not objControle Is Nothing And _
            funIsValidControl(objControle) Then

          subCarregaValorObjeto(objControle, lngVLObjeto)

        End If
      End If

      parPropriedades.MoveNext()

    Loop

  End Sub

  ''' <summary>
  ''' Combo boxes are set by selection, and every other accepted control by assigning Text.
  ''' </summary>
  Private Sub subCarregaValorObjeto(ByVal parObj As Object, _
                                    ByVal parVlObjeto As String)

    If TypeOf parObj Is VB6ComboBox Then
      With CType(parObj, VB6ComboBox)
        Dim lngIdx As Short

        ' Selects the first list entry equal to the stored text. If none matches, ListIndex is
        ' left as it was.
        For lngIdx = 0 To .ListCount - 1
          If .List(lngIdx) = parVlObjeto Then
            .ListIndex = lngIdx
            Exit For
          End If
        Next
      End With
    Else

      parObj.Text = parVlObjeto

    End If

  End Sub

End Module

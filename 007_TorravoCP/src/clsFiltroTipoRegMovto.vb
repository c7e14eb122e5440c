' Decides whether the financial year is closed for a managing unit and builds the record-type
' filter on that answer. A partial closure is found by querying MovimentoBloqueado for units with
' twelve blocked rows among months 1 to 12, narrowed to the unit's group when the code is below
' 9999. A full closure comes from fugExercicioEncerradoUG. The combo filler offers the closed
' options only when those checks pass, and the date helper locks and presets the period fields for
' those options. The description and SQL helpers map the same enumeration to labels and filter
' text.
Imports VBLibrary
Imports SULibrary.modSUSQL

Public Class clsFiltroTipoRegMovto

  ''' <summary>
  ''' Returns True when at least one unit has twelve blocked month rows; a failed query or a handled
  ''' error leaves the result False.
  ''' </summary>
  Private Function funExercicioEncerradoParcial(ByVal parCdUnidadeGestora As Short) As Boolean

    Dim objDAORecordset As DAORecordset, strSQL As String, strGrupo As String = ""

    On Error GoTo TrataErro

    ' Codes below 9999 are narrowed to the unit's group, while 9999 and above skip the group
    ' lookup and later consider every unit in MovimentoBloqueado.
    If parCdUnidadeGestora < 9999 Then

      'Verifica se a Unidade Gestora pertence a um grupo de UGs
      strSQL = "SELECT inGrupoUnidadeGestora FROM GrupoUnidadeGestora WHERE cdGrupoUnidadeGestora = " & parCdUnidadeGestora

      If supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.LeituraComCursor, SULibrary.modSUSQL.glbPlataforma, objDAORecordset) <> 0 Then
        funExercicioEncerradoParcial = False
        Exit Function
      End If

      ' The group value is appended verbatim after IN below, so it must hold a parenthesized list
      ' of unit codes; with no matching row it stays empty.
      If Not objDAORecordset.EOF Then strGrupo = objDAORecordset("inGrupoUnidadeGestora").Value

      objDAORecordset.Close()

    End If

    strSQL = "SELECT cdUnidadeGestora, COUNT(1) NumeroMes"
    strSQL = strSQL & "  FROM MovimentoBloqueado "
    strSQL = strSQL & " WHERE dtMesMovimento BETWEEN 1 AND 12"
    strSQL = strSQL & "   AND idMesBloqueado = 1"
    If Val(parCdUnidadeGestora) < 9999 Then
      strSQL = strSQL & "   AND cdUnidadeGestora IN " & strGrupo
    End If
    strSQL = strSQL & " GROUP BY cdUnidadeGestora"
    ' Example: a unit with rows for months 1 to 12, all with idMesBloqueado = 1, yields COUNT 12
    ' and is kept, while a unit with eleven such rows is dropped by HAVING.
    strSQL = strSQL & " HAVING COUNT(1) = 12"

    If supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.LeituraComCursor, SULibrary.modSUSQL.glbPlataforma, objDAORecordset) <> 0 Then
      funExercicioEncerradoParcial = False
      Exit Function
    End If

    ' Any surviving row means a partial closure; the recordset is then closed at TrataFim, which
    ' both the normal path and the error handler reach.
    funExercicioEncerradoParcial = Not objDAORecordset.EOF

TrataFim:

    objDAORecordset.Close()

Exit Function
TrataErro:
    funTrataErro("clsFiltroTipoRegMovto", "funExercicioEncerradoParcial") : Resume TrataFim
  End Function

  Public Function fugExercicioEncerrado(parCdUnidadeGestora As Short) As Boolean
    fugExercicioEncerrado = fugExercicioEncerradoUG(parCdUnidadeGestora, "")
  End Function

  Public Function fugExercicioEncerradoParcial_ou_Total(ByVal parCdUnidadeGestora As Short) As Boolean

    ' OrElse runs the partial-closure query only when the full-closure check returns False.
    If fugExercicioEncerrado(parCdUnidadeGestora) OrElse funExercicioEncerradoParcial(parCdUnidadeGestora) Then
      fugExercicioEncerradoParcial_ou_Total = True
    Else
      fugExercicioEncerradoParcial_ou_Total = False
    End If

  End Function

  Public Sub sugHabilitaDatas(parOpcao As enuFiltroTipoRegistro,
                              pardtInicial As SUControls.SUMask,
                              pardtFinal As SUControls.SUMask,
                              parCampoMesDia As Boolean,
                              parAlteraValores As Boolean,
                              Optional pardtDiaFinal As SUControls.SUMask = Nothing)

    Dim lgEncerrado As Boolean

    ' Only the two closed options lock the period fields; Completo and Período leave them
    ' editable.
    lgEncerrado = (parOpcao = enuFiltroTipoRegistro.enuFiltroTipoRegistro_Movimento_Encerrado_Parcial Or
                   parOpcao = enuFiltroTipoRegistro.enuFiltroTipoRegistro_Movimento_Encerrado_Final)

    pardtInicial.Enabled = Not lgEncerrado
    pardtFinal.Enabled = Not lgEncerrado

    If Not pardtDiaFinal Is Nothing Then pardtDiaFinal.Enabled = Not lgEncerrado

    ' Values are written only when the caller asks, so a form can lock the fields without
    ' overwriting what they show.
    If lgEncerrado And parAlteraValores Then

      ' Month/day fields get month 12 and day 31, and full-date fields get 31 December of
      ' glbExercicio at both ends.
      If parCampoMesDia Then
        pardtInicial.Text = "12"
        pardtFinal.Text = "31"
        If Not pardtDiaFinal Is Nothing Then pardtDiaFinal.Text = "31"
      Else
        pardtInicial.Text = "31/12/" & glbExercicio
        pardtFinal.Text = "31/12/" & glbExercicio
      End If

    End If

  End Sub

  Public Sub sugPreencheComboTipoRegistro(ByVal parCombo As VBLibrary.VB6ComboBox,
                                          ByVal parCdUnidadeGestora As Short,
                                          Optional ByVal parPodeMostrarEncerradoFinal As Boolean = True)

    ' Completo and Período are always offered, while the closed options depend on database checks
    ' for the given unit, so both closed entries can appear together.
    parCombo.Clear()

    sugInsereRegistroCombo(parCombo, "Movimento Completo", enuFiltroTipoRegistro.enuFiltroTipoRegistro_Movimento_Completo)
    sugInsereRegistroCombo(parCombo, "Movimento do Período", enuFiltroTipoRegistro.enuFiltroTipoRegistro_Movimento_Periodo)

    If funExercicioEncerradoParcial(parCdUnidadeGestora) Then
      sugInsereRegistroCombo(parCombo, "Movimento Encerrado Parcial", enuFiltroTipoRegistro.enuFiltroTipoRegistro_Movimento_Encerrado_Parcial)
    End If

    ' And evaluates fugExercicioEncerrado even when parPodeMostrarEncerradoFinal is False.
    If fugExercicioEncerrado(parCdUnidadeGestora) And parPodeMostrarEncerradoFinal Then
      sugInsereRegistroCombo(parCombo, "Movimento Encerrado Final", enuFiltroTipoRegistro.enuFiltroTipoRegistro_Movimento_Encerrado_Final)
    End If

    ' Selection returns to Completo after each rebuild of the list.
    sugPosicionaCombo(parCombo, enuFiltroTipoRegistro.enuFiltroTipoRegistro_Movimento_Completo)

  End Sub

  Public Function fugConsulta_SQL_Tipo_Registro(parOpcao As enuFiltroTipoRegistro, parAlias_Tabela_Movimento As String) As String
    ' The SQL fragment comes entirely from MovimentoServico, built with False as its constructor
    ' argument.
    Dim objMovimento As New GARMETIX.Financeira.Aplicacao.MovimentoServico(False)

    fugConsulta_SQL_Tipo_Registro = objMovimento.fugConsulta_SQL_Tipo_Registro(parOpcao, parAlias_Tabela_Movimento)

  End Function

  Public Function fugRetornaDescricao(parOpcao As enuFiltroTipoRegistro) As String

    ' Labels match those inserted in sugPreencheComboTipoRegistro; an unmatched value leaves the
    ' result Nothing.
    Select Case parOpcao
      Case enuFiltroTipoRegistro.enuFiltroTipoRegistro_Movimento_Completo : fugRetornaDescricao = "Movimento Completo"
      Case enuFiltroTipoRegistro.enuFiltroTipoRegistro_Movimento_Periodo : fugRetornaDescricao = "Movimento do Período"
      Case enuFiltroTipoRegistro.enuFiltroTipoRegistro_Movimento_Encerrado_Parcial : fugRetornaDescricao = "Movimento Encerrado Parcial"
      Case enuFiltroTipoRegistro.enuFiltroTipoRegistro_Movimento_Encerrado_Final : fugRetornaDescricao = "Movimento Encerrado Final"
    End Select

  End Function

End Class

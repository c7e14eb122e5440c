' Manages the grid of positions (cargos) on the contest form. The trgCargo events read and write
' rows of the in-memory concursoCargos list, and the grid's 1-based row index maps to the list's
' 0-based index. Cells are filled by header caption in the Fetch handler, and rows are added and
' removed through IncluirLinha and ExcluirLinha. A row is not deleted while the contest still has
' classified candidates for it. Whenever the current row or column changes, the CargoFuncao table
' decides whether column 5 can be edited, and the sibling-row checks lock it again when the same
' position already appears in another row without a function.
Imports SULibrary.modSULIB
Imports SULibrary
Imports VBLibrary
Imports Torravo.GP.Estrutura
Imports SUControls

Partial Public Class clrConcurso
    Inherits SUControlador

#Region " trgCargo "

    ''' <summary>
    ''' Recomputes whether column 5 can be edited for the current row. It uses the same rules as
    ''' trgCargo_RowChange, so the lock stays correct whichever way the cursor moves.
    ''' </summary>
    Public Sub trgCargo_ColumnChange ()

        '**************************************************************************
        ' Finalidade... : Coluna do grid de Cargos alterada
        ' Parâmetros... : Nenhum
        ' Retorno...... : Nenhum
        '**************************************************************************

        Try

            ' RowIndex is 1-based and concursoCargos is 0-based, so grid row 1 reads element 0.
            Dim locCargo = concursoCargos (trgCargo.RowIndex - 1)

            ' A row with no position code yet leaves the column as it was. Val gives 0 for both
            ' empty and non-numeric codes.
            If Val (locCargo.CdCargo) <> 0 Then
                ' Column 5 is opened only if the CargoFuncao table holds at least one function for
                ' this position.
                If funPossuiFuncao (Val (locCargo.CdCargo)) Then
                    trgCargo.Column (5).Editable = True
                Else
                    trgCargo.Column (5).Editable = False
                End If

                ' This runs after the database check so it can override it. If another row already
                ' holds this position with no function, column 5 is locked. Example: row 1 has
                ' cargo 10 with function 0 and the cursor is on row 2 with cargo 10, so this
                ' returns True and column 5 becomes read-only.
                If ValidaNivelFuncao (Val (locCargo.CdCargo)) Then
                    trgCargo.Column (5).Editable = False
                End If

            End If

        Catch exErro As Exception

            ' The error goes to the shared handler through the Err object, not exErro, and the
            ' event ends without rethrowing.
            supTrataErro (Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Removes a grid row only when no classified candidate depends on it. Row is 1-based, like the
    ''' grid.
    ''' </summary>
    Public Sub trgCargo_RowDelete (Row As Integer)

        '**************************************************************************
        ' Finalidade... : Linha do grid de Cargos deve ser apagada
        ' Parâmetros... : Row - Número da Linha que será apagada
        ' Retorno...... : Nenhum
        '**************************************************************************

        Try
            ' With an empty list, Row - 1 would index nothing, so the handler returns at once.
            If concursoCargos.Count = 0 Then Return

            'Apaga uma linha, que não preenchida tb. deve ser apagada da lista
            If concursoCargos (Row - 1).CdCargo = 0 Then

                ' A row without a position code has nothing recorded against it, so it is removed
                ' without checking the classification count.
                ExcluirLinha ()
                Exit Sub

            End If

            ' Counts the classified candidates for the contest type (combo index), the contest
            ' number, the position code and the position/function id. The contest number comes
            ' from the mask text through CDbl, which throws on non-numeric text and ends up in the
            ' Catch.
            Dim nrClassificados = Concurso.NroClassificados (cboTipo.ListIndex,
                                                             CDbl (mskConcurso.Text),
                                                             concursoCargos (Row - 1).CdCargo,
                                                             concursoCargos (Row - 1).Id_CargoFuncao)
            ' -1 is treated as a read failure. In that case, and when the count is positive, the
            ' row stays and only a message is shown.
            If nrClassificados = -1 Then
                supSMsgBox ("Ocorreu erro de leitura.", vbExclamation)

            ElseIf nrClassificados > 0 Then
                ' Example: a count of 3 shows "Existe 3 classificado(s)..." and the row is kept.
                supSMsgBox ("Existe " & nrClassificados & " classificado(s) neste Concurso e Cargo/Função.", vbExclamation)

            Else
                ExcluirLinha ()

            End If

        Catch exErro As Exception

            supTrataErro (Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Packs the given position and the whole list into a one-row clsContainer, tagged with the
    ''' event name, and passes it to locFactoryTriggerTCE.Evento. The same container is returned so
    ''' a caller can read whatever the handler put back.
    ''' </summary>
    Private Function InformarObjetosParaTrigger (cargo As ConcursoCargo) As clsContainer

        Dim locResult As New clsContainer
        ' Insert creates the row that the named fields below are written into.
        locResult.Insert ()
        locResult ("objCargo").AsObject = cargo
        locResult ("objListaCargos").AsObject = concursoCargos
        locResult ("Evento").AsString = "InformarObjetosParaTrigger"
        locFactoryTriggerTCE.Evento (locResult)

        Return locResult

    End Function

    ''' <summary>
    ''' Supplies one cell per call: Row picks the position from the list, Col is resolved to its
    ''' header, and Value receives the matching property.
    ''' </summary>
    Public Sub trgCargo_Fetch (ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgCargo.Fetch

        '**************************************************************************
        ' Finalidade... : Grid de Cargos necessita de informação
        ' Parâmetros... : Row - Número da Linha que deve ser carregada
        '               : Col - Número da Coluna que deve ser carregada
        '               : Value - Valor que deve ser retornado para o Grid
        ' Retorno...... : Nenhum
        '**************************************************************************

        Try

            Dim cargo = concursoCargos (Row - 1)
            ' Cells are matched by header caption, not by index. Captions must equal these
            ' literals exactly, including the double space in the percentage headers.
            Dim header As String = trgCargo.Column (Col).Header
            ' The trigger fires for every cell fetched, and the container it returns is not used
            ' here.
            InformarObjetosParaTrigger (cargo)

            ' Value is a String, so numeric and date properties are converted implicitly. A header
            ' with no matching Case leaves Value as the grid passed it.
            Select Case header

                Case "Cargo"
                    Value = cargo.CdCargo
                Case "Descrição"
                    Value = cargo.Descricao
                Case "Nível"
                    Value = cargo.CdNivelCargo
                Case "Descrição do Nível"
                    Value = cargo.NivelDescricao
                Case "Função"
                    Value = cargo.Funcao
                Case "Descrição da Função"
                    Value = cargo.FuncaoDescricao
                Case "Estrutura"
                    Value = cargo.CdEstruturaSalarial
                Case "Grupo"
                    Value = cargo.CdGrupoFaixaSalarial
                Case "Seq."
                    Value = cargo.NrSequenciaFaixa
                Case "Faixa Salarial"
                    Value = cargo.Faixa
                Case "Valor Salarial"
                    Value = cargo.ValorSalarial
                Case "Vínculo"
                    Value = cargo.CdVinculoEmpregaticio
                Case "Tipo Prova"
                    Value = cargo.CdTipoProva
                Case "Nro. Vagas"
                    Value = cargo.NrVagas
                Case "Nro. Vagas Deficientes"
                    Value = cargo.NrVagasDeficientes
                Case "%  Vagas Deficientes"
                    Value = cargo.PcVagasDeficientes
                Case "Nro. Vagas Cota Racial"
                    Value = cargo.NrVagasCotaRacial
                Case "%  Vagas Cota Racial"
                    Value = cargo.PcVagasCotaRacial
                Case "Data Homologação"
                    Value = cargo.DtHomologacao
                Case "Decreto / Lei"
                    Value = cargo.CdLeiDecreto
                Case "Data Publicação Resultado"

                    Value = cargo.DtResultado
                Case "Quadro"
                    Value = cargo.TpQuadro
                Case "Observação"
                    Value = cargo.DsObs
            End Select

        Catch exErro As Exception

            supTrataErro (Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Delegates to IncluirLinha and does not use the Row argument.
    ''' </summary>
    Public Sub trgCargo_RowInsert (Row As Integer)

        '**************************************************************************
        ' Finalidade... : Cargo Inserido
        ' Parâmetros... : Row - Número da Linha que será inserida
        ' Retorno...... : Nenhum
        '**************************************************************************

        Try

            IncluirLinha ()

        Catch exErro As Exception
            supTrataErro (Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Checks the database, not the grid, for at least one CargoFuncao row for this position.
    ''' </summary>
    Private Function funPossuiFuncao (ByVal parCargo As Short) As Boolean

        '**************************************************************************
        ' Finalidade... : Verifica se o Cargo possui Função cadastrada
        ' Parâmetros... : parCargo - Código do Cargo
        ' Retorno...... : True - possui Função, False - não possui
        '**************************************************************************

        Dim locSelect As String
        Dim locRecordset As DAORecordset
        Dim locPossui As Boolean = False

        locSelect =
                "SELECT cdFuncao, dsFuncao " &
                "  FROM CargoFuncao " &
                " WHERE cdCargo = " & parCargo
        ' The recordset is opened forward-only because only its first position (EOF or not) is
        ' read.
        If Not supCreateRecordset (locSelect,
                                   Nothing,
                                   glbDataBaseEmpresa,
                                   glbDatabaseEmpresaODBC,
                                   TipoRecordset.sngOpenForwardOnly,
                                   glbPlataforma,
                                   locRecordset) Then
            ' If the recordset cannot be created, the answer is "no function", which locks column
            ' 5 in the callers.
            Return False
        End If

        If Not locRecordset.EOF Then
            locPossui = True
        End If
        ' The recordset is closed in both outcomes once EOF has been read.
        locRecordset.Close ()

        Return locPossui

    End Function

    ''' <summary>
    ''' Applies the same editability rules as trgCargo_ColumnChange when the cursor moves to another
    ''' row, so the new row's position decides column 5.
    ''' </summary>
    Public Sub trgCargo_RowChange () Handles trgCargo.RowChange

        '**************************************************************************
        ' Finalidade... : Alteração na Worksheet dos Cargos
        ' Parâmetros... : Nenhum
        ' Retorno...... : Nenhum
        '**************************************************************************

        Try

            Dim locCargo = concursoCargos (trgCargo.RowIndex - 1)

            If Val (locCargo.CdCargo) <> 0 Then
                If funPossuiFuncao (Val (locCargo.CdCargo)) Then
                    trgCargo.Column (5).Editable = True
                Else
                    trgCargo.Column (5).Editable = False
                End If

                If ValidaNivelFuncao (Val (locCargo.CdCargo)) Then
                    trgCargo.Column (5).Editable = False
                End If

            End If

        Catch exErro As Exception
            supTrataErro (Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Asks the same question as funPossuiFuncao but through clsContainer.LoadFromSQL. The result
    ''' is True when the query returns any row.
    ''' </summary>
    Private Function CargoPossuiFuncao (parCdCargo As Short) As Boolean

        Dim locContainer = New clsContainer
        Dim sSql As String

        sSql = "SELECT cdCargo " &
               "  FROM CARGOFUNCAO " &
               " WHERE cdCargo = " & parCdCargo

        locContainer.LoadFromSQL (sSql, glbDatabaseEmpresaODBC, 0, False)

        CargoPossuiFuncao = locContainer.Count <> 0

    End Function

    ''' <summary>
    ''' Returns False when another row has the same position, the same level and the function
    ''' parCdFuncao, but only if the current row's level description is not blank. It also resets
    ''' column 5 editability from the database check alone.
    ''' </summary>
    Private Function ValidaCargoNivelFuncao (ByVal parCdFuncao As String) As Boolean

        '**************************************************************************
        ' Finalidade... : Validação do Cargo,Função e Nível
        ' Retorno...... : True - Sucesso
        '                 False - Erro de validação
        '**************************************************************************

        Dim locAux As Short
        Dim locValido As Boolean = True
        Dim locCargo = concursoCargos (trgCargo.RowIndex - 1)

        If Val (locCargo.CdCargo) <> 0 Then
            Dim locCount = concursoCargos.Count
            ' locAux counts from 1, like the grid, so it can be compared with trgCargo.RowIndex to
            ' skip the current row.
            For locAux = 1 To locCount 'Percorrendo o Array

                Dim locLinha = concursoCargos (locAux - 1)

                ' Example: rows 1 and 3 both hold cargo 10, level 2 and function "0", and RowIndex
                ' is 3. With parCdFuncao "0", row 1 meets every test, so the result becomes False.
                ' The loop keeps scanning, but nothing sets it back to True.
                If locAux <> trgCargo.RowIndex And
                        Val (locLinha.CdCargo) = Val (locCargo.CdCargo) And Not locAux = trgCargo.RowIndex And
                        Val (locLinha.CdNivelCargo) = Val (locCargo.CdNivelCargo) And
                        Trim (locCargo.NivelDescricao) <> "" And
                        locLinha.Funcao = parCdFuncao Then
                    locValido = False
                End If
            Next
        End If

        If Val (locCargo.CdCargo) <> 0 Then

            If funPossuiFuncao (Val (locCargo.CdCargo)) Then
                trgCargo.Column (5).Editable = True
            Else
                trgCargo.Column (5).Editable = False
            End If
        End If

        Return locValido
    End Function

    ''' <summary>
    ''' Returns True when another row already holds position pCargo with no function (Val of Funcao
    ''' is 0). Levels are not compared.
    ''' </summary>
    Private Function ValidaNivelFuncao (ByVal pCargo As Short) As Boolean

        '**************************************************************************
        ' Finalidade... : Valida a existencia de Cargo e Nivel para o concurso
        '**************************************************************************

        Dim locAux As Short = 0
        Dim locValido As Boolean = False

        ' A zero code skips the scan and returns False. Any nonzero Short counts as True in this
        ' If.
        If pCargo Then
            locAux = 1
            ' locAux counts rows from 1 alongside the For Each so the current grid row can be
            ' skipped.
            For Each locItem In concursoCargos
                If locAux <> trgCargo.RowIndex And
                        Val (locItem.CdCargo) = pCargo And
                        Not locAux = trgCargo.RowIndex And
                        Val (locItem.Funcao) = 0 Then
                    locValido = True
                    ' One match is enough, so the scan stops there.
                    Exit For
                End If
                locAux += 1
            Next
        End If

        Return locValido
    End Function

    ''' <summary>
    ''' PFiltro chooses the question. With 0, the result is True if another row has the same
    ''' position without a function. With 1, it is True if another row has it with a function. Any
    ''' other value returns False.
    ''' </summary>
    Private Function ValidaOgrigatoriedadeFuncao (PFiltro As Short) As Boolean

        '**************************************************************************
        ' Finalidade... : Validação Funcao obrigatoria
        '                 caso: o cargo já possua lançamento com função
        '                       evitar que se lance cargo sem função
        ' Retorno...... : True - Sucesso
        '                 False - Erro de validação
        '**************************************************************************

        Dim locAux As Short
        Dim locValido As Boolean = False

        Dim locLinhaSelecionada = concursoCargos (trgCargo.RowIndex - 1)

        ' A current row with no position code returns False at once.
        If Val (locLinhaSelecionada.CdCargo) <> 0 Then
            locAux = 1
            For Each locLinha In concursoCargos
                If locAux <> trgCargo.RowIndex And
                   Val (locLinha.CdCargo) = Val (locLinhaSelecionada.CdCargo) And
                   Not locAux = trgCargo.RowIndex Then
                    ' Example: row 1 holds cargo 10 with function 5 and row 2 holds cargo 10 and
                    ' is current. PFiltro 1 returns True at row 1, while PFiltro 0 returns False.
                    If Val (locLinha.Funcao) = 0 And PFiltro = 0 Then
                        locValido = True
                        Exit For
                    Else
                        If Val (locLinha.Funcao) > 0 And PFiltro = 1 Then
                            locValido = True
                            Exit For
                        End If
                    End If
                End If
                locAux += 1
            Next
        End If

        Return locValido
    End Function

    ''' <summary>
    ''' Returns False when another row repeats the position with level parcdNivel and that position
    ''' has no functions in CargoFuncao. It also returns False when the function-less sibling check
    ''' below fails. Column 5 editability is set as a side effect.
    ''' </summary>
    Private Function ValidaCargoNivel (parcdNivel As Short) As Boolean

        '**************************************************************************
        ' Finalidade... : Validação do Cargo e Nível
        ' Retorno...... : True - Sucesso
        '                 False - Erro de validação
        ' Cadastro..... : 31/01/2006
        '**************************************************************************

        Dim locAux As Short
        Dim locValido = True
        Dim locLinhaSelecionada = concursoCargos (trgCargo.RowIndex - 1)

        ' The duplicate scan runs only while the cursor is on column 1, 3 or 7. From other
        ' columns, only the checks after the loop apply.
        If (trgCargo.ColumnIndex = 1 Or
                trgCargo.ColumnIndex = 3 Or
                trgCargo.ColumnIndex = 7) And
            Val (locLinhaSelecionada.CdCargo) <> 0 Then
            locAux = 1
            For Each item In concursoCargos

                If Not locAux = trgCargo.RowIndex And
                    Val (item.CdCargo) = Val (locLinhaSelecionada.CdCargo) And
                    Not locAux = trgCargo.RowIndex Then
                    ' The level compared is parcdNivel, not the current row's stored level, so a
                    ' caller can test a value before it is written to the row.
                    If Val (item.CdNivelCargo) = parcdNivel Then
                        ' Queries the database once per matching row. Positions that have
                        ' functions may repeat a level, because the function tells those rows
                        ' apart.
                        If Not CargoPossuiFuncao (item.CdCargo) Then
                            locValido = False

                        End If
                    End If
                End If
                locAux += 1
            Next
        End If

        If Val (locLinhaSelecionada.CdCargo) <> 0 Then
            If funPossuiFuncao (Val (locLinhaSelecionada.CdCargo)) Then
                trgCargo.Column (5).Editable = True
            Else
                trgCargo.Column (5).Editable = False
            End If

            ' If another row already holds this position without a function, column 5 is locked.
            ' When the current row also lacks a function, ValidaCargoNivelFuncao(0) then looks for
            ' an exact position/level/function repeat.
            If ValidaNivelFuncao (Val (locLinhaSelecionada.CdCargo)) Then
                trgCargo.Column (5).Editable = False
                If Val (locLinhaSelecionada.Funcao) = 0 Then
                    If Not ValidaCargoNivelFuncao (0) Then
                        locValido = False
                    End If
                End If
            End If
        End If

        Return locValido
    End Function

    ''' <summary>
    ''' Checks the database for a CargoFuncao link between a numeric position code and a function
    ''' code given as text.
    ''' </summary>
    Private Function ExisteFuncaoNoCargo (ByVal parCdCargo As Short,
                                          ByVal parFuncao As String) As Boolean

        '**************************************************************************
        ' Finalidade... : Verifica se a Função está relacionadao ao Cargo informado
        ' Parâmetros... : parCdCargo  - Codigo do Cargo a ser verificada
        '               : parFuncao - Descrição da função a ser verificada
        ' Retorno...... : True : existe, False : não existe
        '**************************************************************************

        Dim locSql As String
        Dim locRecordSet As DAORecordset
        Dim locExiste As Boolean = False

        ' The function code goes between double quotes after supDuplicaAspas processes it. The
        ' position code is concatenated as a number.
        locSql = "SELECT ID " &
                 "  FROM CARGOFUNCAO " &
                 " WHERE cdCargo  = " & parCdCargo &
                 "   AND cdFuncao = " & Chr (34) & supDuplicaAspas (parFuncao) & Chr (34)

        ' Return Nothing in a Boolean function yields False, so a failed query is reported as "not
        ' linked".
        If supConsultaSQL (locSql, Nothing, glbDatabaseEmpresaODBC, locRecordSet) = False Then Return Nothing

        If Not locRecordSet.EOF Then
            locExiste = True
        End If

        locRecordSet.Close ()

        Return locExiste

    End Function
#End Region


End Class

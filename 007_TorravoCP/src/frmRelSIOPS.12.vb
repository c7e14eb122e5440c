' Handles the month spinners, the grid filter check and a temporary work table for a report form,
' and checks whether a budget year is approved. The spinners keep the final month within 1 to 12
' and pull the initial month down so it never exceeds the final one. funCriaTabelaTemp always
' calls funExcluiTabelaTemp first, so building the table starts from a clean state.
' funExercicioAprovado looks up the year's directory, opens that year's ODBC settings and queries
' the blocked-movement table on a separate connection.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmRelSIOPS
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Values above 12 snap to 12; otherwise decrements down to 1. Example: final 5 and initial 5
    ''' gives final 4, and initial follows to 4.
    ''' </summary>
    Private Sub SpnDtMesFinal_DownClick() Handles SpndtMesFinal.DownClick

        If Val(mskDtMesFinal.Text) > 12 Then
            mskDtMesFinal.Text = "12"
        ElseIf Val(mskDtMesFinal.Text) > 1 Then
            mskDtMesFinal.Text = Val(mskDtMesFinal.Text) - 1
            If Val(mskDtMesFinal.Text) < Val(mskDtMesInicial.Text) Then
                mskDtMesInicial.Text = mskDtMesFinal.Text
            End If
        End If

    End Sub

    ''' <summary>
    ''' Increments the final month up to 12; at 12 or above nothing changes.
    ''' </summary>
    Private Sub SpnDtMesFinal_UpClick() Handles SpndtMesFinal.UpClick

        If Val(mskDtMesFinal.Text) < 12 Then
            mskDtMesFinal.Text = Val(mskDtMesFinal.Text) + 1
            If Val(mskDtMesFinal.Text) < Val(mskDtMesInicial.Text) Then
                mskDtMesInicial.Text = mskDtMesFinal.Text
            End If
        End If

    End Sub

    ''' <summary>
    ''' Skips the check when focus moved to the button bar or the final month field. Otherwise it
    ''' rebuilds the filter, and an empty field list returns focus to the grid's first row.
    ''' </summary>
    Private Sub trgSelecao_Leave() Handles trgSelecao.Leave

        If Not (ActiveControl6.hWnd = sbbButtonBar.hWnd Or ActiveControl6.hWnd = mskDtMesFinal.hWnd) Then
            objFiltro.funGeraWhere("", enuCamposDoFiltro.Filtro, False, "", enuFormulario.Nenhum)
            If objFiltro.CamposUtilizadosNoFiltro.Count = 0 Then
                supSMsgBox("É necessário que seja informado um filtro no grid!", vbInformation)
                'se chegar aqui é que há alguma coisa errada
                trgSelecao.RowIndex = 0
                supVoltaCampo(trgSelecao)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the CREATE statement's call returns 0; a failed drop never blocks it,
    ''' since funExcluiTabelaTemp always returns True.
    ''' </summary>
    Private Function funCriaTabelaTemp(Optional ByVal parSubfuncao As Boolean = False) As Boolean

        funCriaTabelaTemp = False

        If funExcluiTabelaTemp() Then
            glbSQL = "CREATE TABLE " & glfNomeTabTemp & "("

            ' The default layout holds eight category-level columns plus the formatted number;
            ' parSubfuncao True replaces them all with a single cdSubFuncao column.
            If Not parSubfuncao Then
                'Monta o SQL de acordo com o tipo de categoria econômica
                glbSQL = glbSQL & "cdCategoriaNivel1 INTEGER,"
                glbSQL = glbSQL & "cdCategoriaNivel2 INTEGER,"
                glbSQL = glbSQL & "cdCategoriaNivel3 INTEGER,"
                glbSQL = glbSQL & "cdCategoriaNivel4 INTEGER,"
                glbSQL = glbSQL & "cdCategoriaNivel5 INTEGER,"
                glbSQL = glbSQL & "cdCategoriaNivel6 INTEGER,"
                glbSQL = glbSQL & "cdCategoriaNivel7 INTEGER,"
                glbSQL = glbSQL & "cdCategoriaNivel8 INTEGER,"
                glbSQL = glbSQL & "nrCatEconomicaFormatada NVARCHAR(20), "
            Else
                glbSQL = glbSQL & "cdSubFuncao INTEGER,"
            End If
            glbSQL = glbSQL & "vlInicial MONEY DEFAULT(0), "
            glbSQL = glbSQL & "cdNaturezaReceita VARCHAR(250),"
            glbSQL = glbSQL & ")"

            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) = 0 Then
                funCriaTabelaTemp = True
            End If
        End If
    End Function

    Private Function funExcluiTabelaTemp() As Boolean

        glbSQL = "DROP TABLE " & glfNomeTabTemp
        ' The result is ignored, so a missing table does not stop creation.
        If supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
        End If

        funExcluiTabelaTemp = True

    End Function

    Private Function funExercicioAprovado(ByVal parExercicio As Object) As Short

        Dim rsTemp As DAORecordset
        Dim lfsDiretorio As String = ""
        Dim dbOrcamentario As DAODatabase
        Dim ladtDataBaseTemp As DAODatabase

        On Error GoTo Trata_Erro

        ' Every early exit keeps this default code; only a missing directory row, a matching
        ' blocked row or a runtime error replaces it.
        funExercicioAprovado = proRetornoModuloNaoConfigurado
        glbSQL = "SELECT dsDiretorio FROM DiretorioBases WHERE dtExercicio = " & Val(parExercicio)

        If supCreateRecordset(glbSQL, tpAberturaRecordset.Leitura, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Dynaset, glbPlataforma, rsTemp) <> 0 Then
            Exit Function
        End If

        If Not rsTemp.EOF Then
            lfsDiretorio = rsTemp("dsDiretorio").Value
            rsTemp.Close()

            'Verificar se existe o arquivo CPODBC do ano corrente
            If VB6Methods.Dir6(lfsDiretorio & "\CPODBC.INI", FileAttribute.Archive) = "" Then
                supSMsgBox("Arquivo '" & lfsDiretorio & "\CPODBC.INI' não existe ou é inválido!", vbExclamation)
                Exit Function
            End If

            ' supAbreBancoDadosODBC replaces glbDataBaseODBC, so the current connection is saved
            ' here and restored right after its connect string is used.
            ladtDataBaseTemp = glbDataBaseODBC

            If Not supAbreBancoDadosODBC(lfsDiretorio & "\CPODBC.INI", "ODBC32") Then
                Exit Function
            End If

            'Abre a base de dados da dotação com os parâmetros passados pela funçao supAbreBancoDadosODBC
            dbOrcamentario = glbWorkSpace.OpenDatabase("", DAOEnums.DriverPromptEnum.dbDriverNoPrompt, False, (Replace(glbDataBaseODBC.Connect, Strings.Right(parExercicio, 2) & "_CPC", Strings.Right(parExercicio, 2) & "_CPE" & parExercicio, 1, -1, CompareMethod.Text)))
            glbDataBaseODBC = ladtDataBaseTemp

            glbSQL = ""

            glbSQL = "Select idMesBloqueado from MovimentoBloqueado"
            glbSQL = glbSQL & " WHERE cdunidadeGestora = " & Val(glbCdUgCriacao)
            glbSQL = glbSQL & " And dtMesMovimento = 0"      'Orcamentário
            glbSQL = glbSQL & " AND idMesBloqueado = 2"


            If supCreateRecordset(glbSQL, tpAberturaRecordset.Leitura, Nothing, dbOrcamentario, TipoRecordset.Dynaset, glbPlataforma, rsTemp) <> 0 Then
                Exit Function
            End If

            ' Any matching row counts as approved; no row leaves the default code in place.
            If Not rsTemp.EOF Then
                funExercicioAprovado = proDadoAprovado
            End If

            rsTemp.Close()

            dbOrcamentario.Close()
            dbOrcamentario = Nothing
        Else
            funExercicioAprovado = proNaoHaDisponivel
            rsTemp.Close()
        End If

        ladtDataBaseTemp = Nothing

        Exit Function

        'Tratamento de erro
Trata_Erro:
        ' Any runtime error lands here, so recordsets or the database opened earlier are not
        ' closed on this path.
        funExercicioAprovado = proErroSistema

    End Function

End Class

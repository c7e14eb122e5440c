' Opens the validity period (vigência) for a new exercise year by advancing numbering sequences
' and cloning the previous year's chart-of-accounts, nature and funding-source periods along with
' their mask levels. It also realigns each NATUREZA row with the level whose mask matches the
' shape of its code. CriaVigencia stores the new and previous years in the two class fields. The
' Atualiza* and clone methods read those fields, so CriaVigencia must set them before any of those
' methods run. CriaVigenciaImportacao runs CriaVigencia inside a database transaction, commits
' only on success, and turns every failure or exception into a rollback and False.
Imports System.Text.RegularExpressions
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary

Public Class VigenciaSiconfiDAO

    ''' <summary>
    ''' Target exercise year, set by CriaVigencia and read when building every Jan 1 date and by the
    ''' 2019 and 2022 branches of the funding-source level clone; while it is still 0, New Date(0,
    ''' 1, 1) throws because Date needs a year from 1 to 9999.
    ''' </summary>
    Private glfExercicioNovaVigencia As Short = 0
    ''' <summary>
    ''' Previous exercise year, always set to the new year minus one; Jan 1 of this year is the date
    ''' used to find the period being cloned, e.g. new year 2024 looks for the period containing
    ''' 2023-01-01.
    ''' </summary>
    Private glfExercicioVigenciaAtual As Short = 0


#Region "CorrigeID_NiveisNaturezas"
    ''' <summary>
    ''' Loads every nature period and level into dictionaries keyed by ID, then checks each NATUREZA
    ''' code against its level. When the code with trailing zeros stripped is not the same length as
    ''' the level's MascaraAteNivel, the code picks a sibling level of the same period whose mask
    ''' equals the code with each digit turned into 9. Only ID_NATUREZA_NIVEL is updated. Returns
    ''' False only when that batch update fails, and True when nothing needed changing.
    ''' </summary>
    Public Function CorrigeID_NiveisNaturezas() As Boolean
        Dim lvSQL As New AutoStringBuilder
        Dim lvCont As New clsContainer
        Dim lvNaturezaVigencia As New Dictionary(Of Integer, NaturezaVigencia)
        Dim lvNaturezaNivel As New Dictionary(Of Integer, NaturezaNivel)

        lvSQL = ""
        lvSQL &= "  Select                                      "
        lvSQL &= "         ID                                   "
        lvSQL &= "       , DESCRICAO                            "
        lvSQL &= "       , DATA_INICIO_VIGENCIA                 "
        lvSQL &= "       , DATA_FINAL_VIGENCIA                  "
        lvSQL &= "       , ID_NATUREZA_TIPO_ORIGEM              "
        lvSQL &= "    from NATUREZA_VIGENCIA                    "
        lvSQL &= "                                              "

        ' Dictionary.Add throws on a repeated ID, so each period must appear once; the dictionary
        ' is what lets levels and natures reach their parent period below.
        lvCont.LoadFromSQL(lvSQL, glbDataBasePAODBC)
        While Not lvCont.EOF
            Dim lvVigencia As New NaturezaVigencia
            lvVigencia.ID = lvCont.FieldByName("ID").AsInteger
            lvVigencia.DESCRICAO = lvCont.FieldByName("DESCRICAO").AsString
            lvVigencia.DATA_INICIO_VIGENCIA = lvCont.FieldByName("DATA_INICIO_VIGENCIA").AsDate
            lvVigencia.DATA_FINAL_VIGENCIA = lvCont.FieldByName("DATA_FINAL_VIGENCIA").AsDate
            lvVigencia.ID_NATUREZA_TIPO_ORIGEM = lvCont.FieldByName("ID_NATUREZA_TIPO_ORIGEM").AsInteger
            lvNaturezaVigencia.Add(lvVigencia.ID, lvVigencia)

            lvCont.MoveNext()
        End While


        lvSQL = ""
        lvSQL &= "                                              "
        lvSQL &= "  Select                                      "
        lvSQL &= "         ID                                   "
        lvSQL &= "       , DESCRICAO                            "
        lvSQL &= "       , ID_NATUREZA_VIGENCIA                 "
        lvSQL &= "       , NUMERO_NIVEL                         "
        lvSQL &= "       , TAMANHO_MASCARA                      "
        lvSQL &= "       , MASCARA_NIVEL                        "
        lvSQL &= "       , MASCARA_ATE_NIVEL                    "
        lvSQL &= "    from NATUREZA_NIVEL                       "
        lvSQL &= "                                              "
        lvSQL &= "                                              "

        lvCont.LoadFromSQL(lvSQL, glbDataBasePAODBC)
        While Not lvCont.EOF
            Dim lvNatNiv As New NaturezaNivel

            lvNatNiv.Id = lvCont.FieldByName("ID").AsInteger
            lvNatNiv.Descricao = lvCont.FieldByName("DESCRICAO").AsString
            lvNatNiv.IdNaturezaVigencia = lvCont.FieldByName("ID_NATUREZA_VIGENCIA").AsInteger
            lvNatNiv.NumeroNivel = lvCont.FieldByName("NUMERO_NIVEL").AsInteger
            lvNatNiv.TamanhoMascara = lvCont.FieldByName("TAMANHO_MASCARA").AsInteger
            lvNatNiv.MascaraNivel = lvCont.FieldByName("MASCARA_NIVEL").AsInteger
            lvNatNiv.MascaraAteNivel = lvCont.FieldByName("MASCARA_ATE_NIVEL").AsString

            ' Links each level both ways, into its period's NATUREZA_NIVEL list and back to the
            ' period; a level whose ID_NATUREZA_VIGENCIA was not loaded above raises
            ' KeyNotFoundException here.
            lvNaturezaVigencia(lvNatNiv.IdNaturezaVigencia).NATUREZA_NIVEL.Add(lvNatNiv)
            lvNatNiv.NaturezaVigencia = lvNaturezaVigencia(lvNatNiv.IdNaturezaVigencia)
            lvNaturezaNivel.Add(lvNatNiv.Id, lvNatNiv)
            lvCont.MoveNext()
        End While

        ' Matches one digit at a time, so Replace maps a code to its mask shape, e.g. a stripped
        ' code "319" becomes "999".
        Dim lvReplaceNumber As Regex = New Regex("[0-9]")

        ' Update-only batch on NATUREZA keyed by ID with no ID generation, writing just
        ' ID_NATUREZA_NIVEL, so other columns copied into it are not persisted.
        Dim lvContNaturezaCorrigir As New clsContainerDB
        lvContNaturezaCorrigir.Inicializar("NATUREZA", enuBancoFinanceira.enuPA)
        lvContNaturezaCorrigir.GeraId = False
        lvContNaturezaCorrigir.CampoID = "ID"
        lvContNaturezaCorrigir.CamposChave = "ID"
        lvContNaturezaCorrigir.CamposUpdate = "ID_NATUREZA_NIVEL"
        lvContNaturezaCorrigir.Servico = enumContainerDBServico.enuUpdate
        lvContNaturezaCorrigir.Data.Delete()

        Dim lvContador As Integer

        lvSQL = ""
        lvSQL &= "                                              "
        lvSQL &= "  Select                                      "
        lvSQL &= "         ID                                   "
        lvSQL &= "       , CODIGO                               "
        lvSQL &= "       , ID_NATUREZA_NIVEL                    "
        lvSQL &= "    from NATUREZA                       "
        lvSQL &= "                                              "
        lvSQL &= "                                              "

        lvCont.LoadFromSQL(lvSQL, glbDataBasePAODBC)
        While Not lvCont.EOF
            Dim lvNaturezaCorrigir As New Natureza
            lvNaturezaCorrigir.idNatureza = lvCont.FieldByName("ID").AsInteger
            lvNaturezaCorrigir.CodigoNatureza = lvCont.FieldByName("CODIGO").AsString
            lvNaturezaCorrigir.IdNaturezaNivel = lvCont.FieldByName("ID_NATUREZA_NIVEL").AsInteger

            ' The nature's current level; an ID_NATUREZA_NIVEL not present among the loaded levels
            ' raises KeyNotFoundException and aborts the whole method.
            Dim lvIdNaturezaNivela As NaturezaNivel = lvNaturezaNivel(lvNaturezaCorrigir.IdNaturezaNivel)

            ' Length is the mismatch test: a level whose cumulative mask is "999" fits only a
            ' stripped code of three characters, and anything else is re-levelled.
            If lvNaturezaCorrigir.CodigoNaturezaSemZerosNaDireita.Length <> lvIdNaturezaNivela.MascaraAteNivel.Length Then
                ' Builds a mask-to-level map from the levels of the same period only, so a nature
                ' never moves to another period. Worked case: stripped code "31" becomes "99" and
                ' selects the sibling whose MascaraAteNivel is "99". Two siblings with the same
                ' mask make ToDictionary throw, and a missing mask raises KeyNotFoundException.
                lvNaturezaCorrigir.IdNaturezaNivel = lvIdNaturezaNivela.NaturezaVigencia.NATUREZA_NIVEL.ToDictionary(Function(key) key.MascaraAteNivel, Function(value) value)(lvReplaceNumber.Replace(lvNaturezaCorrigir.CodigoNaturezaSemZerosNaDireita, "9")).Id
                ' The corrected ID is written into the read row first, because the next two lines
                ' copy that whole row into the update batch.
                lvCont.FieldByName("ID_NATUREZA_NIVEL").AsInteger = lvNaturezaCorrigir.IdNaturezaNivel
                lvContNaturezaCorrigir.Data.Insert()
                lvContNaturezaCorrigir.Data.LoadRecordFromContainer(lvCont)

                lvContador += 1
            End If


            lvCont.MoveNext()
        End While

        ' The database is touched only when at least one nature was re-levelled.
        If lvContNaturezaCorrigir.Data.Count > 0 Then
            If Not lvContNaturezaCorrigir.Executar() Then
                Return False
            End If

            ' Runs only after a successful update, passing the batch just written to CriptoGlobal
            ' set up for the NaturezaNivel table.
            Dim lvCriptoNaturezaNivel As New CriptoGlobal
            lvCriptoNaturezaNivel.Inicializar(enuCriptoTabela.NaturezaNivel)
            lvCriptoNaturezaNivel.GeraEstruturaBackupPeloContainerDBOriginalGravado(lvContNaturezaCorrigir)

        End If

        Return True

    End Function

#End Region



    ''' <summary>
    ''' Sets the year fields, recalculates twelve numbering sequences, then clones the plan, nature
    ''' and funding-source periods in that order. It stops with False at the first step that fails.
    ''' It opens no transaction itself, and the clone methods can also throw.
    ''' </summary>
    Public Function CriaVigencia(ByVal parExercicio As Short) As Boolean


        ' Must come first, since every Atualiza* and clone call below reads these fields; e.g.
        ' parExercicio 2024 gives new year 2024 and current year 2023.
        glfExercicioNovaVigencia = parExercicio
        glfExercicioVigenciaAtual = parExercicio - 1

        ' All sequence recalculations run before any clone, and the clones insert rows with
        ' generated IDs into the plan and funding-source period and level tables.
        If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.PlanoContaVigencia, glbDataBasePAODBC) Then
            Return False
        End If
        If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.FonteDestinacaoVigencia, glbDataBasePAODBC) Then
            Return False
        End If

        If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.iNaturezaVigencia, glbDataBasePAODBC) Then
            Return False
        End If

        If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.Funcao, glbDataBasePAODBC) Then
            Return False
        End If

        If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.RubricaFinanceira, glbDataBasePAODBC) Then
            Return False
        End If
        If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.NotaDespesaTipo, glbDataBasePAODBC) Then
            Return False
        End If
        If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.NotaDespesaTipoDocumento, glbDataBasePAODBC) Then
            Return False
        End If
        If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.NotaDespesaDomicilio, glbDataBasePAODBC) Then
            Return False
        End If
        If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.CaixaLancamentoTipo, glbDataBasePAODBC) Then
            Return False
        End If
        If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.SubFuncao, glbDataBasePAODBC) Then
            Return False
        End If
        If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.PlanoContaNivel, glbDataBasePAODBC) Then
            Return False
        End If
        If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.FonteDestinacaoNivel, glbDataBasePAODBC) Then
            Return False
        End If

        ' Plan, natures and funding sources are cloned independently, but a failure in an earlier
        ' one prevents the later ones from running.
        If Not AtualizaPlanoConta() Then
            Return False
        End If

        If Not AtualizaNaturezas() Then
            Return False
        End If

        If Not AtualizaFonteDestinacao() Then
            Return False
        End If


        Return True

    End Function

    ''' <summary>
    ''' Does nothing and returns True when an origin-2 funding-source period already starts on Jan 1
    ''' of the new year, so a second run does not duplicate it. Otherwise it clones the origin-2
    ''' period covering Jan 1 of the previous year and then its levels. When no such period exists
    ''' it also returns True without cloning.
    ''' </summary>
    Private Function AtualizaFonteDestinacao() As Boolean

        ' The date comes back as SQL text and is spliced straight into the query strings below.
        Dim lvData As String = funSQLAjustaData_SQLSemConversao(New Date(glfExercicioNovaVigencia, 1, 1))
        Dim lvSQL As AutoStringBuilder


        If Not supExisteSQL("" &
                                "                                                                      " &
                                "   SELECT Vig.ID                                                      " &
                                "     FROM FONTEDESTINACAO_VIGENCIA Vig                                " &
                                "     JOIN FONTEDESTINACAO_ORIGEM Origem                               " &
                                "       ON Vig.ID_FONTEDESTINACAO_ORIGEM = Origem.ID AND Origem.ID = 2 " &
                                String.Format("    where DATA_INICIO_VIGENCIA  = {0}                 ", lvData) &
                                "                                                                      ", , glbDataBasePAODBC) Then

            lvData = funSQLAjustaData_SQLSemConversao(New Date(glfExercicioVigenciaAtual, 1, 1))
            ' The -1 default marks that no origin-2 period covers Jan 1 of the previous year.
            Dim lvIdVigAnterior As Integer = supValorSQL("" &
                        "                                                                      " &
                        "   Select Vig.Id                                                      " &
                        "     from FONTEDESTINACAO_VIGENCIA Vig                                " &
                        "     JOIN FONTEDESTINACAO_ORIGEM Origem                               " &
                        "       ON Vig.ID_FONTEDESTINACAO_ORIGEM = Origem.ID AND Origem.ID = 2 " &
                        String.Format("    where {0}                                         ", lvData) &
                        "            between DATA_INICIO_VIGENCIA and  DATA_FINAL_VIGENCIA     " &
                        "                                                                      ", , glbDataBasePAODBC, , -1)

            If lvIdVigAnterior <> -1 Then
                ' The period clone throws instead of returning False when its write fails, so that
                ' exception reaches CriaVigenciaImportacao's catch.
                Dim lvIdNovaVigenciaPlano As Integer = funClonarFONTEDESTINACAO_VIGENCIA(lvIdVigAnterior, glfExercicioNovaVigencia)
                If Not funClonarFONTEDESTINACAO_NIVEL(lvIdVigAnterior, lvIdNovaVigenciaPlano) Then
                    Return False
                End If

            End If

        End If

        Return True

    End Function

    ''' <summary>
    ''' Copies the origin-2 levels of the old period, ordered by NUMERO_NIVEL, into an insert/update
    ''' batch. Each copy gets its ID cleared and its parent set to the new period. By the convention
    ''' in this file's own comment, a kept ID means update, so clearing it with GeraId on turns each
    ''' copy into a new row instead of overwriting the source level.
    ''' </summary>
    Private Function funClonarFONTEDESTINACAO_NIVEL(ByVal parIdNaturezaVigenciaAnterior As Integer,
                                         ByVal parNovoIdNaturezaVigencia As Integer) As Boolean
        Dim lvSQL As AutoStringBuilder
        Dim lvCont As New clsContainer
        Dim lvContainerDB As New clsContainerDB

        lvContainerDB.Inicializar("FONTEDESTINACAO_NIVEL", enuBancoFinanceira.enuPA)
        lvContainerDB.GeraId = True
        lvContainerDB.CampoID = "ID"
        lvContainerDB.CamposChave = "ID"
        lvContainerDB.Servico = enumContainerDBServico.enuUpdateInsert

        lvSQL = ""
        lvSQL &= "   SELECT   Niv.ID"
        lvSQL &= "          , Niv.DESCRICAO"
        lvSQL &= "          , Niv.ID_FONTEDESTINACAO_VIGENCIA"
        lvSQL &= "          , Niv.NUMERO_NIVEL"
        lvSQL &= "          , Niv.TAMANHO_MASCARA"
        lvSQL &= "          , Niv.MASCARA_NIVEL"
        lvSQL &= "          , Niv.MASCARA_ATE_NIVEL"
        lvSQL &= "     FROM FONTEDESTINACAO_NIVEL Niv"
        lvSQL &= "     JOIN FONTEDESTINACAO_VIGENCIA Vig"
        lvSQL &= "       ON Niv.ID_FONTEDESTINACAO_VIGENCIA = Vig.ID"
        lvSQL &= "     JOIN FONTEDESTINACAO_ORIGEM Origem"
        lvSQL &= "       ON Vig.ID_FONTEDESTINACAO_ORIGEM = Origem.ID AND Origem.ID = 2"
        lvSQL &= String.Format("    WHERE Niv.ID_FONTEDESTINACAO_VIGENCIA = {0} ", parIdNaturezaVigenciaAnterior)
        ' For new year 2022 only levels 1 and 2 are carried over, so deeper levels of the old
        ' period are left behind.
        If glfExercicioNovaVigencia = 2022 Then
            lvSQL &= "  AND Niv.NUMERO_NIVEL IN (1,2)"
        End If
        lvSQL &= " ORDER BY Niv.NUMERO_NIVEL"

        lvCont.LoadFromSQL(lvSQL, glbDataBasePAODBC)

        lvContainerDB.Data.LoadFromContainer(lvCont)

        lvContainerDB.Data.MoveFirst()
        While Not lvContainerDB.Data.EOF
            lvContainerDB.Data.FieldByName("ID").Value = Nothing
            lvContainerDB.Data.FieldByName("ID_FONTEDESTINACAO_VIGENCIA").AsInteger = parNovoIdNaturezaVigencia
            lvContainerDB.Data.MoveNext()
        End While

        ' For new year 2019 a third level is appended. Its other columns are copied from the last
        ' source row, which is the deepest level because of the ORDER BY. It is then named
        ' "Detalhamento" with a four-character segment 9999, which is also how its cumulative mask
        ' "9.999.9999" ends.
        If glfExercicioNovaVigencia = 2019 Then
            lvCont.MoveLast()
            lvContainerDB.Data.Insert()

            lvContainerDB.Data.LoadRecordFromContainer(lvCont)
            lvContainerDB.Data.FieldByName("ID").Value = Nothing
            lvContainerDB.Data.FieldByName("DESCRICAO").AsString = "Detalhamento"
            lvContainerDB.Data.FieldByName("NUMERO_NIVEL").AsInteger = 3
            lvContainerDB.Data.FieldByName("TAMANHO_MASCARA").AsInteger = 4
            lvContainerDB.Data.FieldByName("MASCARA_NIVEL").AsInteger = 9999
            lvContainerDB.Data.FieldByName("MASCARA_ATE_NIVEL").AsString = "9.999.9999"
            lvContainerDB.Data.FieldByName("ID_FONTEDESTINACAO_VIGENCIA").AsInteger = parNovoIdNaturezaVigencia
        End If

        ' A False here travels up through AtualizaFonteDestinacao to CriaVigencia.
        Return lvContainerDB.Executar

    End Function

    ''' <summary>
    ''' Builds a two-row batch. The first row is the old period with its ID kept and its end moved
    ''' to Dec 31 of the previous year. The second is a copy spanning the whole new year with a new
    ''' description. Example for 2024: old row ends 2023-12-31, new row covers 2024-01-01 to
    ''' 2024-12-31 as "Vigência MSC 2024 ". The return value is the ID of the row that differs from
    ''' the old ID; if none differs, it is 0. A failed write throws.
    ''' </summary>
    Private Function funClonarFONTEDESTINACAO_VIGENCIA(ByVal parIdVigenciaAnterior As Integer,
                                        ByVal parProximoExercicio As Integer) As Integer
        Dim lvSQL As New AutoStringBuilder
        Dim lvContainerDB As New clsContainerDB
        Dim lvContainer As New clsContainer


        lvContainerDB.Inicializar("FONTEDESTINACAO_VIGENCIA", enuBancoFinanceira.enuPA)
        lvContainerDB.GeraId = True
        lvContainerDB.CampoID = "ID"
        lvContainerDB.CamposChave = "ID"
        lvContainerDB.Servico = enumContainerDBServico.enuUpdateInsert


        lvSQL = "" &
                            "                                                                                   " &
                            "                                                                                   " &
                            "   select                                                                          " &
                            "           Vig.ID                                                                  " &
                            "        ,  Vig.DESCRICAO                                                           " &
                            "        ,  Vig.DATA_INICIO_VIGENCIA                                                " &
                            "        ,  Vig.DATA_FINAL_VIGENCIA                                                 " &
                            "        ,  Vig.ID_FONTEDESTINACAO_ORIGEM                                           " &
                            "    from FONTEDESTINACAO_VIGENCIA Vig                                              " &
                            "    Join FONTEDESTINACAO_ORIGEM Origem                                             " &
                            "      On Vig.ID_FONTEDESTINACAO_ORIGEM = Origem.ID AND Origem.ID = 2               " &
                            String.Format("   where Vig.ID = {0}                                          ", parIdVigenciaAnterior) &
                            "                                                                                   " &
                            "                                                                                   "
        lvContainer.LoadFromSQL(lvSQL, glbDataBasePAODBC)

        'Preenche o registro atual com as informações da vigência DE, recupera o campo ID para fazer o update.
        lvContainerDB.Data.LoadFieldsFromContainer(lvContainer)
        ' Copies the old period's values into the first row, which keeps its ID and so becomes an
        ' update.
        lvContainerDB.Data.LoadRecordFromContainer(lvContainer)

        ' Closes the old period just before the new one starts, so the two date ranges do not
        ' overlap.
        lvContainerDB.Data.FieldByName("DATA_FINAL_VIGENCIA").AsDate = New Date(parProximoExercicio - 1, 12, 31)

        ' Appends the second row, which is then filled from the same single-row source.
        lvContainerDB.Data.Insert()

        lvContainerDB.Data.LoadRecordFromContainer(lvContainer)

        ' Cleared ID marks this row for insertion with a generated ID, unless the lookup below
        ' finds an existing period.
        lvContainerDB.Data.FieldByName("ID").Value = Nothing
        lvContainerDB.Data.FieldByName("DATA_INICIO_VIGENCIA").AsDate = New Date(parProximoExercicio, 1, 1)
        lvContainerDB.Data.FieldByName("DATA_FINAL_VIGENCIA").AsDate = New Date(parProximoExercicio, 12, 31)
        lvContainerDB.Data.FieldByName("DESCRICAO").AsString = String.Format("Vigência MSC {0} ", parProximoExercicio)

        'Consulta o ID da próxima vigência
        Dim lvData As String = funSQLAjustaData_SQLSemConversao(lvContainerDB.Data.FieldByName("DATA_INICIO_VIGENCIA").AsDate)
        lvSQL = "" &
                       "                                                                                   " &
                       "                                                                                   " &
                       "   select                                                                          " &
                       "           Vig.ID                                                                  " &
                       "        ,  Vig.DESCRICAO                                                           " &
                       "        ,  Vig.DATA_INICIO_VIGENCIA                                                " &
                       "        ,  Vig.DATA_FINAL_VIGENCIA                                                 " &
                       "        ,  Vig.ID_FONTEDESTINACAO_ORIGEM                                           " &
                       "    from FONTEDESTINACAO_VIGENCIA Vig                                              " &
                       "    Join FONTEDESTINACAO_ORIGEM Origem                                             " &
                       "      On Vig.ID_FONTEDESTINACAO_ORIGEM = Origem.ID AND Origem.ID = 2               " &
                       String.Format("   where Vig.DATA_INICIO_VIGENCIA = {0}                ", lvData) &
                       "                                                                                   " &
                       "                                                                                   "
        ' Only a positive ID is reused, turning the new row into an update of a period that
        ' already starts on that Jan 1; the -1 default leaves it an insert.
        Dim lvIdNovaVigencia As Integer = supValorSQL(lvSQL, , glbDataBasePAODBC, , -1)
        If lvIdNovaVigencia > 0 Then
            lvContainerDB.Data.FieldByName("ID").Value = lvIdNovaVigencia
        End If

        If Not lvContainerDB.Executar() Then
            Throw New Exception("Falha na inserção de dados")
        End If

        ' Scans the written batch for the row whose ID is not the old period's, which is the new
        ' period's ID.
        lvContainerDB.Data.MoveFirst()

        While Not lvContainerDB.Data.EOF
            If lvContainerDB.Data.FieldByName("ID").AsInteger <> parIdVigenciaAnterior Then
                ' Assigning to the function name sets the return value. If no row qualifies, the
                ' function returns Integer's default 0, and the level clone would write that as
                ' the parent ID.
                funClonarFONTEDESTINACAO_VIGENCIA = lvContainerDB.Data.FieldByName("ID").AsInteger
            End If
            lvContainerDB.Data.MoveNext()
        End While

    End Function




    ''' <summary>
    ''' Hands the nature-period clone to clsNaturezaVigenciaSRV, set up with Jan 1 of the new year
    ''' and the Siconfi origin, and returns its result as is.
    ''' </summary>
    Private Function AtualizaNaturezas() As Boolean

        Dim lvNaturezaVigenciaSRV As New clsNaturezaVigenciaSRV
        lvNaturezaVigenciaSRV.Inicializar(New Date(glfExercicioNovaVigencia, 1, 1), enuOrigemNatureza.Siconfi)
        Return lvNaturezaVigenciaSRV.ClonarVigenciaAnteriorParaExercicioAtual()

    End Function


    ''' <summary>
    ''' Same flow as AtualizaFonteDestinacao for the chart-of-accounts period, but with no origin
    ''' filter. It returns True without changes when a period already starts on the new Jan 1 or
    ''' when none covers the previous Jan 1.
    ''' </summary>
    Private Function AtualizaPlanoConta() As Boolean
        Dim lvData As String = funSQLAjustaData_SQLSemConversao(New Date(glfExercicioNovaVigencia, 1, 1))
        Dim lvSQL As AutoStringBuilder


        If Not supExisteSQL("" &
                            "                                                                      " &
                            "   Select Id                                                          " &
                            "     from PLANO_CONTA_VIGENCIA                                        " &
                            String.Format("    where DATA_INICIO_VIGENCIA  = {0}                 ", lvData) &
                            "                                                                      ", , glbDataBasePAODBC) Then

            lvData = funSQLAjustaData_SQLSemConversao(New Date(glfExercicioVigenciaAtual, 1, 1))
            ' The -1 default means no plan period covers Jan 1 of the previous year, so cloning is
            ' skipped.
            Dim lvIdVigAnterior As Integer = supValorSQL("" &
                            "                                                                      " &
                            "   Select Id                                                          " &
                            "     from PLANO_CONTA_VIGENCIA                                        " &
                            String.Format("    where {0}                                         ", lvData) &
                            "            between DATA_INICIO_VIGENCIA and  DATA_FINAL_VIGENCIA     " &
                            "                                                                      ", , glbDataBasePAODBC, , -1)

            If lvIdVigAnterior <> -1 Then
                Dim lvIdNovaVigenciaPlano As Integer = funClonarPLANO_CONTA_VIGENCIA(lvIdVigAnterior, glfExercicioNovaVigencia)
                If Not funClonarPLANO_CONTA_NIVEL(lvIdVigAnterior, lvIdNovaVigenciaPlano) Then
                    Return False
                End If

            End If

        End If

        Return True

    End Function

    ''' <summary>
    ''' Copies every level of the old plan period with ID cleared and parent set to the new period.
    ''' Unlike the funding-source clone, it has no origin filter, no ordering and no year-specific
    ''' cases.
    ''' </summary>
    Private Function funClonarPLANO_CONTA_NIVEL(ByVal parIdNaturezaVigenciaAnterior As Integer,
                                         ByVal parNovoIdNaturezaVigencia As Integer) As Boolean
        Dim lvSQL As AutoStringBuilder
        Dim lvCont As New clsContainer
        Dim lvContainerDB As New clsContainerDB

        lvContainerDB.Inicializar("PLANO_CONTA_NIVEL", enuBancoFinanceira.enuPA)
        lvContainerDB.GeraId = True
        lvContainerDB.CampoID = "ID"
        lvContainerDB.CamposChave = "ID"
        lvContainerDB.Servico = enumContainerDBServico.enuUpdateInsert

        lvSQL = "" &
                "                                                                    " &
                "   select                                                           " &
                "          ID                                                        " &
                "        , DESCRICAO                                                 " &
                "        , ID_PLANO_CONTA_VIGENCIA                                   " &
                "        , NUMERO_NIVEL                                              " &
                "        , TAMANHO_MASCARA                                           " &
                "        , MASCARA_NIVEL                                             " &
                "        , MASCARA_ATE_NIVEL                                         " &
                "     from PLANO_CONTA_NIVEL                                         " &
                String.Format("   where ID_PLANO_CONTA_VIGENCIA = {0}  ", parIdNaturezaVigenciaAnterior) &
                "                                                                    " &
                "                                                                    " &
                "                                                                    "

        lvCont.LoadFromSQL(lvSQL, glbDataBasePAODBC)

        ' The source rows are moved into the write batch before the loop below edits them, so the
        ' read container keeps the original values.
        lvContainerDB.Data.LoadFromContainer(lvCont)

        lvContainerDB.Data.MoveFirst()
        While Not lvContainerDB.Data.EOF
            lvContainerDB.Data.FieldByName("ID").Value = Nothing
            lvContainerDB.Data.FieldByName("ID_PLANO_CONTA_VIGENCIA").AsInteger = parNovoIdNaturezaVigencia
            lvContainerDB.Data.MoveNext()
        End While

        Return lvContainerDB.Executar

    End Function

    ''' <summary>
    ''' Same two-row scheme as the funding-source period clone, with description "Vigência PCASP MSC
    ''' {year} ". It does not look up an existing new period, so the second row is always inserted.
    ''' Example for 2025: old row ends 2024-12-31, new row covers 2025.
    ''' </summary>
    Private Function funClonarPLANO_CONTA_VIGENCIA(ByVal parIdVigenciaAnterior As Integer,
                                        ByVal parProximoExercicio As Integer) As Integer
        Dim lvSQL As New AutoStringBuilder
        Dim lvContainerDB As New clsContainerDB
        Dim lvContainer As New clsContainer


        lvContainerDB.Inicializar("PLANO_CONTA_VIGENCIA", enuBancoFinanceira.enuPA)
        lvContainerDB.GeraId = True
        lvContainerDB.CampoID = "ID"
        lvContainerDB.CamposChave = "ID"
        lvContainerDB.Servico = enumContainerDBServico.enuUpdateInsert


        lvSQL = "" &
                            "                                                                                   " &
                            "                                                                                   " &
                            "   select                                                                          " &
                            "           ID                                                                      " &
                            "        ,  DESCRICAO                                                               " &
                            "        ,  DATA_INICIO_VIGENCIA                                                    " &
                            "        ,  DATA_FINAL_VIGENCIA                                                     " &
                            "        ,  ID_PLANO_CONTA_ORIGEM                                                   " &
                            "    from PLANO_CONTA_VIGENCIA                                                      " &
                            String.Format("   where ID = {0}                                              ", parIdVigenciaAnterior) &
                            "                                                                                   " &
                            "                                                                                   "
        lvContainer.LoadFromSQL(lvSQL, glbDataBasePAODBC)

        'Preenche o registro atual com as informações da vigência DE, recupera o campo ID para fazer o update.
        lvContainerDB.Data.LoadFieldsFromContainer(lvContainer)
        lvContainerDB.Data.LoadRecordFromContainer(lvContainer)

        ' Moves the old period's end to Dec 31 of the year before the new one, so the periods meet
        ' without overlapping.
        lvContainerDB.Data.FieldByName("DATA_FINAL_VIGENCIA").AsDate = New Date(parProximoExercicio - 1, 12, 31)

        lvContainerDB.Data.Insert()

        lvContainerDB.Data.LoadRecordFromContainer(lvContainer)

        lvContainerDB.Data.FieldByName("ID").Value = Nothing
        lvContainerDB.Data.FieldByName("DATA_INICIO_VIGENCIA").AsDate = New Date(parProximoExercicio, 1, 1)
        lvContainerDB.Data.FieldByName("DATA_FINAL_VIGENCIA").AsDate = New Date(parProximoExercicio, 12, 31)
        lvContainerDB.Data.FieldByName("DESCRICAO").AsString = String.Format("Vigência PCASP MSC {0} ", parProximoExercicio)

        ' Throws rather than returning False, so CriaVigencia is not reached with a failure flag
        ' and the exception goes to the caller's handler.
        If Not lvContainerDB.Executar() Then
            Throw New Exception("Falha na inserção de dados")
        End If

        lvContainerDB.Data.MoveFirst()

        While Not lvContainerDB.Data.EOF
            ' Picks the inserted row's ID, which is whichever row no longer carries the old
            ' period's ID; if none differs, the result stays 0.
            If lvContainerDB.Data.FieldByName("ID").AsInteger <> parIdVigenciaAnterior Then
                funClonarPLANO_CONTA_VIGENCIA = lvContainerDB.Data.FieldByName("ID").AsInteger
            End If
            lvContainerDB.Data.MoveNext()
        End While


    End Function

    ''' <summary>
    ''' Reads one Siconfi-origin nature period starting on or after Jan 1 of the year. It answers
    ''' True only when that row starts exactly on that Jan 1. For 2025, a period starting 2025-01-01
    ''' gives True, while one starting mid-2025 or in 2026 gives False.
    ''' </summary>
    Public Function ExisteVigencia(parExercicio As Short) As Boolean
        Dim lvSql As New AutoStringBuilder
        Dim lvCont As New clsContainer

        Dim lvNaturezaVigencia As New NaturezaVigencia

        lvSql = ""
        lvSql &= "  SELECT TOP 1                                  "
        lvSql &= "         VIG.ID                                 "
        lvSql &= "       , VIG.DESCRICAO                          "
        lvSql &= "       , VIG.DATA_INICIO_VIGENCIA               "
        lvSql &= "       , VIG.DATA_FINAL_VIGENCIA                "
        lvSql &= "       , VIG.ID_NATUREZA_TIPO_ORIGEM            "
        lvSql &= "  FROM NATUREZA_VIGENCIA VIG                    "
        lvSql &= "  JOIN Natureza_TIPO_ORIGEM TP                  "
        lvSql &= "    ON TP.ID = VIG. ID_NATUREZA_TIPO_ORIGEM     "
        lvSql &= "  JOIN NATUREZA_ORIGEM ORI                      "
        lvSql &= "       ON ORI.ID = TP.ID_NATUREZA_ORIGEM        "
        ' Format "D" writes the enum as its number, so the join compares numeric origin IDs.
        lvSql &= String.Format("     AND ORI.ID = {0} ", enuOrigemNatureza.Siconfi.ToString("D"))
        lvSql &= String.Format(" WHERE DATA_INICIO_VIGENCIA >= {0} ", funSQLAjustaData_SQLSemConversao(New Date(parExercicio, 1, 1)))

        lvCont.LoadFromSQL(lvSql, glbDataBasePAODBC)

        If Not lvCont.EOF Then
            lvNaturezaVigencia.ID = lvCont.FieldByName("ID").AsInteger
            lvNaturezaVigencia.DESCRICAO = lvCont.FieldByName("DESCRICAO").AsString
            lvNaturezaVigencia.DATA_INICIO_VIGENCIA = lvCont.FieldByName("DATA_INICIO_VIGENCIA").AsDate
            lvNaturezaVigencia.DATA_FINAL_VIGENCIA = lvCont.FieldByName("DATA_FINAL_VIGENCIA").AsDate
            lvNaturezaVigencia.ID_NATUREZA_TIPO_ORIGEM = lvCont.FieldByName("ID_NATUREZA_TIPO_ORIGEM").AsInteger
        End If

        Return lvNaturezaVigencia.DATA_INICIO_VIGENCIA = New Date(parExercicio, 1, 1)

    End Function


    ''' <summary>
    ''' Runs CriaVigencia in one transaction and commits only when it returns True. A False result
    ''' or any exception rolls back, so partial clones are not kept. An exception is first passed to
    ''' sugRepassaMensagemExcecao, then False is returned instead of rethrowing.
    ''' </summary>
    Public Function CriaVigenciaImportacao(ByVal parExercicio As Short) As Boolean

        Try
            supBeginTrans()
            If CriaVigencia(parExercicio) Then
                supCommitTrans()
                Return True
            End If
            sugRollback()
            Return False

        Catch lvEx As Exception
            sugRollback()
            TratamentoExcecoes.sugRepassaMensagemExcecao(lvEx)
            Return False
        End Try

    End Function

End Class

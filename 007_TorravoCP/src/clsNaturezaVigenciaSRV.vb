' Coordinates the validity periods of the nature tables for one reference date and origin.
' Inicializar stores both and creates the NaturezaVigenciaDAO that every other method uses, so it
' must run first. Each method that depends on the nature type re-initialises the shared DAO with
' that type before calling it, because the DAO keeps that state between calls. Besides creating,
' looking up and closing periods, the class can carry the previous year's periods and their levels
' into the reference year, for both expense and revenue.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary

Public Class clsNaturezaVigenciaSRV

    Private glfDataVigencia As Date
    Private glfOrigemNatureza As enuOrigemNatureza
    Private glfNaturezaVigenciaDAO As NaturezaVigenciaDAO

    Public Function Inicializar(parDataVigencia As Date, parOrigemNatureza As enuOrigemNatureza) As Boolean
        glfDataVigencia = parDataVigencia
        glfOrigemNatureza = parOrigemNatureza

        glfNaturezaVigenciaDAO = New NaturezaVigenciaDAO()

        Return True
    End Function

    ''' <summary>
    ''' Creates a period only when none covering the reference date exists for the given type-origin
    ''' link. The new period takes the next number from the numbering control and runs one year less
    ''' a day, so a start on the first of January ends on the thirty-first of December.
    ''' </summary>
    Public Function InsereNaturezaVigencia(ByVal parDescricao As String, ByVal parOrigemTipoNaturesa As TipoOrigemNatureza) As Int16

        Dim nv_NaturezaVigencia As New NaturezaVigencia

        Dim idNaturezaVigencia As Integer

        idNaturezaVigencia = glfNaturezaVigenciaDAO.obterIdNaturezaVigencia(glfDataVigencia, parOrigemTipoNaturesa)

        If idNaturezaVigencia = -1 Then
            nv_NaturezaVigencia.ID = modControleNumeracao.fugObterProximaNumeracao(enumProximaNumeracao.enu_NATUREZA_VIGENCIA)
            nv_NaturezaVigencia.DESCRICAO = parDescricao
            nv_NaturezaVigencia.DATA_INICIO_VIGENCIA = Me.glfDataVigencia
            nv_NaturezaVigencia.DATA_FINAL_VIGENCIA = Me.glfDataVigencia.AddYears(1).AddDays(-1)
            nv_NaturezaVigencia.ID_NATUREZA_TIPO_ORIGEM = parOrigemTipoNaturesa

            glfNaturezaVigenciaDAO.InsereNaturezaVigencia(nv_NaturezaVigencia)

        End If
        Return nv_NaturezaVigencia.ID
    End Function

    Public Function ObterMascaraVigente(ByVal parNaturezaVigencia As clsNaturezaVigencia, ByVal parTipoNatureza As enuTipoNatureza) As Boolean

        glfNaturezaVigenciaDAO.Inicializar(glfDataVigencia, parTipoNatureza, glfOrigemNatureza)

        Return glfNaturezaVigenciaDAO.ObterMascaraVigente(parNaturezaVigencia)

    End Function

    ''' <summary>
    ''' Returns the ID of the latest period starting on or before the reference date, for the stored
    ''' origin and the given type.
    ''' </summary>
    Public Function ObterIdVigencia(ByVal parTipoNatureza As enuTipoNatureza) As Int16

        glfNaturezaVigenciaDAO.Inicializar(glfDataVigencia, parTipoNatureza, glfOrigemNatureza)

        Return glfNaturezaVigenciaDAO.obterIdNaturezaVigencia(parTipoNatureza)

    End Function

    ''' <summary>
    ''' Loads the period by ID, replaces only its end date and saves it again. The result is True
    ''' when the save returns a non-zero ID.
    ''' </summary>
    Public Function AtualizarDataFinalVigencia(ByVal paridNaturezaVigencia As Int32, parTipoNatureza As enuTipoNatureza, ByVal parDataFinal As Date) As Boolean

        Dim rslt As Boolean
        Dim nv_NaturezaVigencia As NaturezaVigencia

        glfNaturezaVigenciaDAO.Inicializar(glfDataVigencia, parTipoNatureza, glfOrigemNatureza)
        nv_NaturezaVigencia = glfNaturezaVigenciaDAO.BuscaRegistro(paridNaturezaVigencia)

        If nv_NaturezaVigencia Is Nothing Then
            rslt = False
        Else
            nv_NaturezaVigencia.DATA_FINAL_VIGENCIA = parDataFinal
            If glfNaturezaVigenciaDAO.InsereAltera(nv_NaturezaVigencia) = 0 Then
                rslt = False
            Else
                rslt = True
            End If
        End If
        Return rslt
    End Function

    ''' <summary>
    ''' Handles expense and then revenue, each on its own. If the reference year has no period yet,
    ''' the period that covered the same date a year earlier is closed at the end of its year and
    ''' copied into the reference year with its levels. Example: a reference date in year N closes
    ''' the year N-1 period on its last day and creates one running from the first to the last day
    ''' of year N. Returns True even when nothing was copied; failures reach the user through
    ''' TratamentoExcecoes.
    ''' </summary>
    Public Function ClonarVigenciaAnteriorParaExercicioAtual() As Boolean

        Dim vigenciaAtualId As Integer
        Dim vigenciaAnteriorId As Integer
        Dim sqlVigenciaAnterior As String
        Dim origem As String
        Dim anoExercicio As Integer

        ' The type is passed as Nothing because the queries built here take their type separately:
        ' one through the {0} placeholder and the other as an argument.
        glfNaturezaVigenciaDAO.Inicializar(glfDataVigencia, Nothing, glfOrigemNatureza)

        'verifica a origem da natureza para incluir a descrição no titulo
        sqlVigenciaAnterior = glfNaturezaVigenciaDAO.obterSQLIdNaturezaVigenciaAnterior()
        ' The label goes into the description of the new periods; for any other origin it stays
        ' empty in the formatted text.
        If glfOrigemNatureza = enuOrigemNatureza.Siconfi Then
            origem = "SICONFI"
        ElseIf glfOrigemNatureza = enuOrigemNatureza.Siope Then
            origem = "SIOPE"
        ElseIf glfOrigemNatureza = enuOrigemNatureza.Siops Then
            origem = "SIOPS"
        End If

        'pega o ano do exercicio
        anoExercicio = Year(glfDataVigencia)


        ' The existence check uses the import form of the lookup, so for origins other than Siope
        ' only a period starting exactly on the reference date counts as already present.
        If Not (supExisteSQL(glfNaturezaVigenciaDAO.obterSQLIdNaturezaVigenciaImportacao(enuTipoNatureza.Despesa, Me.glfOrigemNatureza), 512, glbDataBasePAODBC)) Then
            vigenciaAnteriorId = supValorSQL(String.Format(sqlVigenciaAnterior, enuTipoNatureza.Despesa.GetHashCode), 128, glbDataBasePAODBC, "ID", -1)
            ' A value of -1 means there was no previous-year period, so nothing is copied for this
            ' type.
            If vigenciaAnteriorId <> -1 Then
                vigenciaAtualId = Me.ClonarNaturezaVigencia(vigenciaAnteriorId, anoExercicio, String.Format("Vigência Natureza de Despesa - {0} {1}", origem, anoExercicio))
                If Not Me.ClonarNaturezaNivel(vigenciaAnteriorId, vigenciaAtualId) Then
                    TratamentoExcecoes.sugRepassaMensagemExcecao(New Exception("Erro ao importar os Niveis das Naturezas de Despesas."))
                End If
            End If
        End If


        If Not (supExisteSQL(glfNaturezaVigenciaDAO.obterSQLIdNaturezaVigenciaImportacao(enuTipoNatureza.Receita, Me.glfOrigemNatureza), 512, glbDataBasePAODBC)) Then
            vigenciaAnteriorId = supValorSQL(String.Format(sqlVigenciaAnterior, enuTipoNatureza.Receita.GetHashCode), 128, glbDataBasePAODBC, "ID", -1)
            If vigenciaAnteriorId <> -1 Then
                vigenciaAtualId = Me.ClonarNaturezaVigencia(vigenciaAnteriorId, anoExercicio, String.Format("Vigência Natureza de Receita - {0} {1}", origem, anoExercicio))
                If Not Me.ClonarNaturezaNivel(vigenciaAnteriorId, vigenciaAtualId) Then
                    TratamentoExcecoes.sugRepassaMensagemExcecao(New Exception("Erro ao importar os Niveis das Naturezas de Receitas."))
                End If
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Reuses one loaded object twice. First it saves the old period with its end moved to the last
    ''' day of the year before. Then it clears the ID, sets the whole exercise year and the new
    ''' description, and saves again. The order matters, because changing the dates before the first
    ''' save would alter the old period instead. Returns the ID from the second save.
    ''' </summary>
    Private Function ClonarNaturezaVigencia(ByVal parIdVigenciaAnterior As Integer, parAnoExercicio As Integer, parDescricao As String) As Integer

        Dim vigenciaAnterior As NaturezaVigencia

        vigenciaAnterior = glfNaturezaVigenciaDAO.BuscaRegistro(parIdVigenciaAnterior)
        vigenciaAnterior.DATA_FINAL_VIGENCIA = New Date(parAnoExercicio - 1, 12, 31)
        glfNaturezaVigenciaDAO.InsereAltera(vigenciaAnterior)

        vigenciaAnterior.ID = 0
        vigenciaAnterior.DATA_INICIO_VIGENCIA = New Date(parAnoExercicio, 1, 1)
        vigenciaAnterior.DATA_FINAL_VIGENCIA = New Date(parAnoExercicio, 12, 31)
        vigenciaAnterior.DESCRICAO = parDescricao
        Return glfNaturezaVigenciaDAO.InsereAltera(vigenciaAnterior)

    End Function

    ''' <summary>
    ''' Copies every level of the old period onto the new one: each level's ID is cleared and
    ''' pointed at the new period before the whole list is inserted.
    ''' </summary>
    Private Function ClonarNaturezaNivel(ByVal parIdNaturezaVigenciaAnterior As Integer, parNovoIdNaturezaVigencia As Integer) As Boolean

        Dim listaNaturezaNivel As New List(Of NaturezaNivel)
        Dim objNaturezaNivelDAO As New NaturezaNivelDAO

        listaNaturezaNivel = objNaturezaNivelDAO.BuscaListaPorNaturezaVigencia(parIdNaturezaVigenciaAnterior)

        For Each nivel As NaturezaNivel In listaNaturezaNivel
            nivel.Id = 0
            nivel.IdNaturezaVigencia = parNovoIdNaturezaVigencia
        Next

        Return objNaturezaNivelDAO.InsereLista(listaNaturezaNivel)

    End Function
End Class

' Validates a group code (cdGrupoUnidadeGestora) typed into a form field, and builds the SQL
' filters that limit which groups the field accepts or lists. funCritica_GrupoUnidadeGestora and
' subConsulta_GrupoUnidadeGestora both store the caller's filter kind in TipoUnidadeGestora. The
' private ObterSQL helpers read that field to append EXISTS clauses, so the kind must be set
' before either query is built. funLeRegistro_GrupoUnidadeGestora then loads the group's
' description and its parenthesized list of member unit codes, and sets the Consolidado and
' AdministracaoDireta flags from that list. Globals such as the creation unit, the user's
' permitted unit and the institution type shape every filter.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports SULibrary
Imports VBLibrary

Public Class objGrupoUnidadeGestora

    ''' <summary>
    ''' SQL predicate that is true when no member unit of the outer row's group has
    ''' idFormaContabilizacao other than 1. It strips the parentheses from inGrupoUnidadeGestora and
    ''' splits the rest on commas with Fc_splitstring. For example "(10,20)" becomes items 10 and
    ''' 20; if both have form 1, the subquery returns no row and IS NULL holds. It correlates on the
    ''' table name GrupoUnidadeGestora, so it only works inside a query over that table.
    ''' </summary>
    Const UG_TODAS_CENTRALIZADAS = " (select TOP 1 1 from unidadegestora ug, GrupoUnidadeGestora gug    Cross apply Fc_splitstring(replace(replace(gug.inGrupoUnidadeGestora, '(', ''), ')', ''), ',') ugInGrupo Where UG.cdUnidadeGestora = ugInGrupo.Item   and GrupoUnidadeGestora.cdGrupoUnidadeGestora = gug.cdGrupoUnidadeGestora  and ug.idFormaContabilizacao <> 1) IS NULL "
    ''' <summary>
    ''' Filter kind set by funCritica_GrupoUnidadeGestora or subConsulta_GrupoUnidadeGestora; the
    ''' ObterSQL helpers read it, so its default value applies until one of those runs.
    ''' </summary>
    Private TipoUnidadeGestora As enuTipoGrupoUnidadeGestora
    Private _ExisteRegistro As Boolean
    Private _Consolidado As Boolean
    Private _AdministracaoDireta As Boolean
    Private _cdGrupoUnidadeGestora As Integer
    Private _dsGrupoUnidadeGestora As String
    ''' <summary>
    ''' Parenthesized, comma-separated list of member unit codes, such as "(1,2,5)", that is pasted
    ''' directly after IN in SQL.
    ''' </summary>
    Private _inGrupoUnidadeGestora As String

    Public Sub New()

        dsGrupoUnidadeGestora = ""
        inGrupoUnidadeGestora = ""

    End Sub

    Public Property ExisteRegistro() As Boolean

        Get
            ExisteRegistro = _ExisteRegistro
        End Get
        Set(ByVal Value As Boolean)
            _ExisteRegistro = Value
        End Set

    End Property
    Public Property Consolidado() As Boolean

        Get
            Consolidado = _Consolidado
        End Get
        Set(ByVal Value As Boolean)
            _Consolidado = Value
        End Set

    End Property
    Public Property AdministracaoDireta() As Boolean

        Get
            AdministracaoDireta = _AdministracaoDireta
        End Get
        Set(ByVal Value As Boolean)
            _AdministracaoDireta = Value
        End Set

    End Property
    Public Property cdGrupoUnidadeGestora() As Integer

        Get
            cdGrupoUnidadeGestora = _cdGrupoUnidadeGestora
        End Get
        Set(ByVal Value As Integer)
            _cdGrupoUnidadeGestora = Value
        End Set

    End Property
    Public Property dsGrupoUnidadeGestora() As String

        Get
            dsGrupoUnidadeGestora = _dsGrupoUnidadeGestora
        End Get
        Set(ByVal Value As String)
            _dsGrupoUnidadeGestora = Value
        End Set

    End Property
    Public Property inGrupoUnidadeGestora() As String

        Get
            inGrupoUnidadeGestora = _inGrupoUnidadeGestora
        End Get
        Set(ByVal Value As String)
            _inGrupoUnidadeGestora = Value
        End Set

    End Property

    ''' <summary>
    ''' Runs a fresh query on every read and joins all unit codes below 8000 into an IN list. Codes
    ''' 1, 2 and 5 give "(1,2,5)". A failed query returns "", and no rows return "()". The local
    ''' variable shadows the property of the same name, so the stored list is left unchanged.
    ''' </summary>
    Public ReadOnly Property inGrupoUnidadeGestoraConsolidado() As String
        Get
            Dim inGrupoUnidadeGestora As String = ""
            Dim rst As DAORecordset
            If Not supConsultaSQL("SELECT cdUnidadeGestora FROM UnidadeGestora WHERE cdUnidadeGestora < 8000",
                                  dbOpenDynaset, glbDatabaseMvtoODBC, rst) Then
                Return ""
            End If
            While Not rst.EOF
                If inGrupoUnidadeGestora.Length > 0 Then
                    inGrupoUnidadeGestora = inGrupoUnidadeGestora & ","
                End If
                inGrupoUnidadeGestora = inGrupoUnidadeGestora & rst("cdUnidadeGestora").Value
                rst.MoveNext()
            End While
            rst.Close()

            inGrupoUnidadeGestora = "(" & inGrupoUnidadeGestora & ")"

            Return inGrupoUnidadeGestora
        End Get
    End Property

    ''' <summary>
    ''' Same construction as inGrupoUnidadeGestoraConsolidado, limited to units with
    ''' idPrestacaoContas = 1.
    ''' </summary>
    Public ReadOnly Property inGrupoUnidadeGestoraPrestacaoContasConsolidado() As String
        Get
            Dim inGrupoUnidadeGestora As String = ""
            Dim rst As DAORecordset
            If Not supConsultaSQL("SELECT cdUnidadeGestora FROM UnidadeGestora WHERE cdUnidadeGestora < 8000 AND idPrestacaoContas = 1",
                                  dbOpenDynaset, glbDatabaseMvtoODBC, rst) Then
                Return ""
            End If
            While Not rst.EOF
                If inGrupoUnidadeGestora.Length > 0 Then
                    inGrupoUnidadeGestora = inGrupoUnidadeGestora & ","
                End If
                inGrupoUnidadeGestora = inGrupoUnidadeGestora & rst("cdUnidadeGestora").Value
                rst.MoveNext()
            End While
            rst.Close()

            inGrupoUnidadeGestora = "(" & inGrupoUnidadeGestora & ")"

            Return inGrupoUnidadeGestora
        End Get
    End Property

    ''' <summary>
    ''' Chooses the IN list in this order: the loaded member list when it has any non-blank text,
    ''' then the full list below 8000 for group 9999, then the creation unit alone, such as "(12)".
    ''' The single-space list that a failed read leaves counts as blank here.
    ''' </summary>
    Public ReadOnly Property InRelacaoUGsSelecionadas As String
        Get
            If Not String.IsNullOrWhiteSpace(inGrupoUnidadeGestora) Then
                Return inGrupoUnidadeGestora
            Else
                If cdGrupoUnidadeGestora = 9999 Then
                    Return inGrupoUnidadeGestoraConsolidado
                Else
                    Return $"({glbCdUgCriacao})"
                End If
            End If

        End Get
    End Property

    ''' <summary>
    ''' True only when the chosen list holds at least one unit with idFormaContabilizacao 1 and at
    ''' least one with 2. Both IN clauses use the same list, and the inner alias makes the second
    ''' test look only at its own rows. inUGs must already carry its parentheses.
    ''' </summary>
    Public Function SelecionouUGCentralizadaDescentralizada() As Boolean
        Dim inUGs As String
        If Consolidado Then
            inUGs = fugRetornaUGConsolidada(True, True)
        Else
            inUGs = inGrupoUnidadeGestora
        End If

        Return supExisteSQL("SELECT TOP 1 1 FROM UnidadeGestora" &
                    " WHERE idFormaContabilizacao = 1" &
                    "   AND cdUnidadeGestora IN " & inUGs &
                    "   AND EXISTS (SELECT 1 FROM UnidadeGestora Descentralizada" &
                    "                WHERE idFormaContabilizacao = 2" &
                    "                  AND cdUnidadeGestora IN " & inUGs & ")",
                  512, glbDatabaseMvtoODBC)

    End Function

    ''' <summary>
    ''' Kinds that make ObterSQLSomenteUgsCentralizadas add its clause.
    ''' </summary>
    Private Function RestringirSomenteUgsCentralizadas() As Boolean
        Return TipoUnidadeGestora = enuTipoGrupoUnidadeGestora.SomenteUGeConsolidadoeCentralizado OrElse
               TipoUnidadeGestora = enuTipoGrupoUnidadeGestora.TodasCentralizadas OrElse
               TipoUnidadeGestora = enuTipoGrupoUnidadeGestora.SomenteUGCentralizadas
    End Function

    Private Function RestringirSomenteDescentralizadas() As Boolean
        Return TipoUnidadeGestora = enuTipoGrupoUnidadeGestora.SomenteDescentralizadas
    End Function

    ''' <summary>
    ''' Only the Reinf kind adds a clause. For every other kind strSQL is never assigned and Nothing
    ''' is returned, which the callers' &amp; concatenation treats as empty text.
    ''' </summary>
    Private Function ObterSQLUgsReinf() As String
        Dim strSQL As String

        If TipoUnidadeGestora = enuTipoGrupoUnidadeGestora.Reinf Then

            Dim service = New ContribuinteReinfServico(False)
            Dim UgsReinf = service.ObterUGSporContribuinte(glbDataBasePAODBC, glbDatabaseMvtoODBC)
            Dim strUgsReinf As String
            ' A null result from the service leaves strUgsReinf as Nothing, which the
            ' IsNullOrEmpty test below handles the same as an empty list.
            If UgsReinf IsNot Nothing Then
                strUgsReinf = String.Join(",", UgsReinf.Select(Function(a) a.CodigoUnidadeGestora))
            End If


            ' Keeps only groups whose code is itself a unit below 8000, so group codes at or above
            ' 8000 never match this clause.
            strSQL &= " AND EXISTS (SELECT 1 FROM UnidadeGestora AS UG"
            strSQL &= "             WHERE UG.cdUnidadeGestora < 8000"
            strSQL &= "               AND UG.cdUnidadeGestora = GrupoUnidadeGestora.cdGrupoUnidadeGestora"
            ' With no units returned by the service, the filter falls back to the creation unit
            ' alone.
            If Not String.IsNullOrEmpty(strUgsReinf) Then
                strSQL &= String.Format("          AND UG.cdUnidadeGestora IN ({0}) ", strUgsReinf)
            Else
                strSQL &= String.Format("          AND UG.cdUnidadeGestora = {0} ", glbCdUgCriacao)
            End If
            strSQL &= "            )"

        End If

        Return strSQL
    End Function

    ''' <summary>
    ''' For the centralized kinds, the group code must be a unit row. Under the Uniao institution
    ''' type that unit must have idFormaContabilizacao 1; otherwise it must be the creation unit
    ''' itself.
    ''' </summary>
    Private Function ObterSQLSomenteUgsCentralizadas() As String
        Dim strSQL As String = ""

        If RestringirSomenteUgsCentralizadas() Then
            strSQL &= " AND EXISTS (SELECT 1 FROM UnidadeGestora"
            If glbTipoInstituicao = enuTipoInstituicao.Uniao Then
                strSQL &= " WHERE idFormaContabilizacao = 1"
            Else
                strSQL &= " WHERE UnidadeGestora.cdUnidadeGestora = " & glbCdUgCriacao
            End If
            strSQL &= " AND UnidadeGestora.cdUnidadeGestora = GrupoUnidadeGestora.cdGrupoUnidadeGestora"
            strSQL &= ")"
        End If

        Return strSQL
    End Function

    ''' <summary>
    ''' For SomenteDescentralizadas, the group code must be a unit below 9000 with
    ''' idFormaContabilizacao 2. Outside the Uniao type it must also be the creation unit.
    ''' </summary>
    Private Function ObterSQLSomenteDescentralizadas() As String
        Dim strSQL As String = ""

        If RestringirSomenteDescentralizadas() Then
            strSQL &= " AND EXISTS (SELECT 1 FROM UnidadeGestora"
            strSQL &= "              WHERE idFormaContabilizacao = 2"
            strSQL &= "                AND UnidadeGestora.cdUnidadeGestora = GrupoUnidadeGestora.cdGrupoUnidadeGestora"
            strSQL &= "                AND UnidadeGestora.cdUnidadeGestora < 9000"
            If glbTipoInstituicao <> enuTipoInstituicao.Uniao Then
                strSQL &= "            AND UnidadeGestora.cdUnidadeGestora = " & glbCdUgCriacao
            End If
            strSQL &= ")"
        End If

        Return strSQL
    End Function

    ''' <summary>
    ''' For SomenteUGeConsolidadoSemAutonoma: when the current database is an autonomous unit, only
    ''' its own creation unit is allowed; otherwise every unit whose form is the autonomous one is
    ''' excluded.
    ''' </summary>
    Private Function ObterSQLSemUgsAutonomas() As String
        Dim strSQL As String = ""

        If TipoUnidadeGestora = enuTipoGrupoUnidadeGestora.SomenteUGeConsolidadoSemAutonoma Then
            If glbFormaContabilizacao = enuTipoBaseDados.UnidadeGestoraAutonoma Then
                strSQL &= String.Format(" AND GrupoUnidadeGestora.cdGrupoUnidadeGestora = {0}", glbCdUgCriacao)
            Else
                strSQL &= " AND EXISTS (SELECT 1 FROM UnidadeGestora"
                ' GetHashCode on the enum member yields its numeric value for the SQL literal.
                strSQL &= String.Format("             WHERE idFormaContabilizacao <> {0}", enuTipoBaseDados.UnidadeGestoraAutonoma.GetHashCode())
                strSQL &= "                AND UnidadeGestora.cdUnidadeGestora = GrupoUnidadeGestora.cdGrupoUnidadeGestora"
                strSQL &= "            )"
            End If
        End If

        Return strSQL
    End Function

    ''' <summary>
    ''' Loads the row for cdGrupoUnidadeGestora into the properties and returns ExisteRegistro. It
    ''' applies the same kind filters as the lookup, so a code that the lookup would hide also reads
    ''' as not found. TipoUnidadeGestora must be set before the call.
    ''' </summary>
    Function funLeRegistro_GrupoUnidadeGestora(Optional ByVal parMensagem As Boolean = False,
                                               Optional parEnuGrupoUnidadeGestora As enuTipoGrupoUnidadeGestora = enuTipoGrupoUnidadeGestora.Todas) As Boolean


        Dim strSQL As String
        Dim rst, ugsConsolidadas As DAORecordset
        Dim inUGs As String = ""

        strSQL = "SELECT * "
        strSQL = strSQL & " FROM GrupoUnidadeGestora"
        strSQL = strSQL & " WHERE "
        ' The code is concatenated as a number, and each helper below begins with " AND", so the
        ' fragments chain after this first condition.
        strSQL = strSQL & " cdGrupoUnidadeGestora = " & cdGrupoUnidadeGestora & "  "
        strSQL = strSQL & ObterSQLSomenteUgsCentralizadas()
        strSQL &= ObterSQLSomenteDescentralizadas()
        strSQL &= ObterSQLSemUgsAutonomas()
        strSQL &= ObterSQLUgsReinf()
        ' The all-centralized test applies only to codes above 8000, which are treated as groups.
        ' A plain unit code skips it.
        If cdGrupoUnidadeGestora > 8000 AndAlso parEnuGrupoUnidadeGestora = enuTipoGrupoUnidadeGestora.TodasCentralizadas Then
            strSQL = strSQL & " AND " & UG_TODAS_CENTRALIZADAS
        End If

        ' A failed query returns False before the Try, so the Finally below never touches an
        ' unopened recordset.
        If Not (supConsultaSQL(strSQL, dbOpenSnapshot, glbDatabaseMvtoODBC, rst)) Then
            Return False
        End If

        Try

            If Not rst.EOF Then
                ' Null columns leave the previous property values in place rather than clearing
                ' them.
                If Not IsNull(rst("dsGrupoUnidadeGestora").Value) Then
                    dsGrupoUnidadeGestora = CStr(rst("dsGrupoUnidadeGestora").Value)
                End If
                If Not IsNull(rst("inGrupoUnidadeGestora").Value) Then
                    inGrupoUnidadeGestora = CStr(rst("inGrupoUnidadeGestora").Value)
                End If
                ' A member list of exactly "9999" marks the consolidated group, and
                ' AdministracaoDireta is left as it was.
                If inGrupoUnidadeGestora = "9999" Then
                    Consolidado = True
                Else
                    Consolidado = False

                    ' Collects every unit with idTipoInstituicao 1, 2 or 7, apart from 9999 and
                    ' 9998, to compare with this group's member list.
                    strSQL = "SELECT cdUnidadeGestora FROM UnidadeGestora" &
                             " WHERE  idTipoInstituicao IN (1,2,7)" &
                             "   AND  cdUnidadeGestora <> 9999" &
                             "   AND  cdUnidadeGestora <> 9998"
                    ' Returning here still runs the Finally that closes rst.
                    If Not (supConsultaSQL(strSQL, dbOpenSnapshot, glbDatabaseMvtoODBC, ugsConsolidadas)) Then
                        Return False
                    End If
                    inUGs = "("
                    Do While Not ugsConsolidadas.EOF
                        inUGs = inUGs & ugsConsolidadas("cdUnidadeGestora").Value & ","
                        ugsConsolidadas.MoveNext()
                    Loop
                    ugsConsolidadas.Close()
                    ' Drops the trailing comma, turning "(3,4," into "(3,4)". With no rows the
                    ' text is just "(", so the result is ")".
                    inUGs = Mid(inUGs, 1, Len(inUGs) - 1) & ")"

                    ' Plain text equality, so the member list must list the same codes in the same
                    ' order with no spaces to set AdministracaoDireta.
                    If inUGs = inGrupoUnidadeGestora Then
                        AdministracaoDireta = True
                    Else
                        AdministracaoDireta = False
                    End If
                End If
                If glbUtilizaLogCompleto Then
                    Dim objGrupoUnidadeGestora As New objGrupoUnidadeGestora
                    With objGrupoUnidadeGestora
                        .dsGrupoUnidadeGestora = Me.dsGrupoUnidadeGestora
                        .inGrupoUnidadeGestora = Me.inGrupoUnidadeGestora
                    End With
                End If
                ExisteRegistro = True
            Else
                ' A missing row leaves single spaces rather than empty strings, so
                ' InRelacaoUGsSelecionadas still falls back to its other lists.
                dsGrupoUnidadeGestora = " "
                inGrupoUnidadeGestora = " "
                ExisteRegistro = False
                ' Resets the mouse pointer first so the warning is not shown under a busy cursor.
                ' Without the message flag the method still returns False through ExisteRegistro.
                If parMensagem Then
                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    supSMsgBox("Unidade Gestora não cadastrada ou a mesma é inválida.", vbExclamation)
                    Return False
                End If
            End If
            Return ExisteRegistro
        Finally
            ' Closes the main recordset on every exit path of the Try, including the early
            ' returns.
            rst.Close()
        End Try


    End Function

    ''' <summary>
    ''' Validates a lookup field passed as a late-bound Object that exposes Text and Description. It
    ''' fills an empty or zero code with the creation unit and rejects codes outside the kind's
    ''' range. It then reads the row, writes the description and zero-padded code back, and enforces
    ''' the user's unit permission. Returns False, with focus sent back to the field, on any
    ''' failure.
    ''' </summary>
    Function funCritica_GrupoUnidadeGestora(ByVal parcdGrupoUnidadeGestora As Object,
                                            ByVal parEnuGrupoUnidadeGestora As enuTipoGrupoUnidadeGestora,
                                            Optional ByVal parIgnoraValidaCampo As Boolean = False) As Boolean

        Dim msg As String = ""

        ' supValidaCampo is skipped when the caller asks, as subInicializa_CampoUnidadeGestora
        ' does for its preset value.
        If Not parIgnoraValidaCampo AndAlso Not supValidaCampo(parcdGrupoUnidadeGestora) Then
            Return False
        End If

        If Val(parcdGrupoUnidadeGestora.Text) = 0 Then
            parcdGrupoUnidadeGestora.Text = glbCdUgCriacao
        End If

        ' Stored before the read so that funLeRegistro_GrupoUnidadeGestora applies this kind's SQL
        ' filters.
        TipoUnidadeGestora = parEnuGrupoUnidadeGestora

        ' Only the first matching branch sets a message. The 9998 and 9999 tests compare the raw
        ' text, so they match only that exact text, while the other tests use the numeric value.
        ' For example, SomenteUGeConsolidado accepts "9999" but rejects "8500".
        If parEnuGrupoUnidadeGestora = enuTipoGrupoUnidadeGestora.SomenteUG AndAlso Val(parcdGrupoUnidadeGestora.Text) >= 9000 Then
            msg = "Grupo de Unidade Gestora inválido para o campo. Deve se optar por grupos menores que 9000 !"
        ElseIf parEnuGrupoUnidadeGestora = enuTipoGrupoUnidadeGestora.SomenteGrupo AndAlso Val(parcdGrupoUnidadeGestora.Text) > 9990 Then
            msg = "Grupo de Unidade Gestora inválido para o campo. Deve se optar por grupos menores que 9990 !"
        ElseIf parEnuGrupoUnidadeGestora = enuTipoGrupoUnidadeGestora.MenosDireta AndAlso parcdGrupoUnidadeGestora.Text = "9998" Then
            msg = "Grupo de Unidade Gestora inválido para o campo. Deve se optar por grupos diferente que 9998 !"
        ElseIf parEnuGrupoUnidadeGestora = enuTipoGrupoUnidadeGestora.MenosConsolidado AndAlso parcdGrupoUnidadeGestora.Text = "9999" Then
            msg = "Grupo de Unidade Gestora inválido para o campo. Deve se optar por grupos diferente que 9999 !"
        ElseIf (parEnuGrupoUnidadeGestora = enuTipoGrupoUnidadeGestora.SomenteUGeConsolidadoeCentralizado OrElse
                parEnuGrupoUnidadeGestora = enuTipoGrupoUnidadeGestora.SomenteUGeConsolidadoSemAutonoma) AndAlso Val(parcdGrupoUnidadeGestora.Text) >= 9000 AndAlso parcdGrupoUnidadeGestora.Text <> "9999" Then
            msg = "Grupo de Unidade Gestora inválido para o campo. Deve se optar por grupos menores que 9000 ou então igual a 9999"
        ElseIf (parEnuGrupoUnidadeGestora = enuTipoGrupoUnidadeGestora.SomenteUGCentralizadas OrElse parEnuGrupoUnidadeGestora = enuTipoGrupoUnidadeGestora.SomenteDescentralizadas) AndAlso
            Val(parcdGrupoUnidadeGestora.Text) >= 8000 Then

            msg = "Não é permitido informar grupos de unidades gestoras."
        ElseIf parEnuGrupoUnidadeGestora = enuTipoGrupoUnidadeGestora.SomenteUGeConsolidado AndAlso Val(parcdGrupoUnidadeGestora.Text) >= 8000 AndAlso parcdGrupoUnidadeGestora.Text <> "9999" Then
            msg = "Não é permitido informar grupos de unidades gestoras."
        ElseIf parEnuGrupoUnidadeGestora = enuTipoGrupoUnidadeGestora.PrestacaoDeConta Then
            ' AndAlso binds tighter than OrElse, so this reads as zero, or (8000 or more and not
            ' "9999").
            If Val(parcdGrupoUnidadeGestora.Text) = 0 OrElse Val(parcdGrupoUnidadeGestora.Text) >= 8000 AndAlso parcdGrupoUnidadeGestora.Text <> "9999" Then
                msg = "Utilizar UG Consolidada (9999) ou UG que não presta conta com prefeitura."
            End If
        End If

        If Not String.IsNullOrWhiteSpace(msg) Then
            supSMsgBox(msg, vbExclamation)
            parcdGrupoUnidadeGestora.Description = ""
            supVoltaCampo(parcdGrupoUnidadeGestora)
            Return False
        End If
        ' Reached only after the range checks pass; CInt converts the text that those checks have
        ' already accepted.
        cdGrupoUnidadeGestora = CInt(parcdGrupoUnidadeGestora.Text)

        If Not funLeRegistro_GrupoUnidadeGestora(True, parEnuGrupoUnidadeGestora) Then
            parcdGrupoUnidadeGestora.Description = ""
            supVoltaCampo(parcdGrupoUnidadeGestora)
            Return False
        End If

        parcdGrupoUnidadeGestora.Description = dsGrupoUnidadeGestora

        ' Pads the accepted code to four digits, turning "5" into "0005".
        parcdGrupoUnidadeGestora.Text = VB6Methods.Format6(Val(parcdGrupoUnidadeGestora.Text), "0000", 0, 0)

        ' A glbPermissaoUG of 9999 allows any code; any other value allows only that one code.
        If glbPermissaoUG <> 9999 Then
            If Val(parcdGrupoUnidadeGestora.Text) <> glbPermissaoUG Then
                supSMsgBox("Unidade Gestora não Autorizada para este Usuário!", vbInformation)
                supVoltaCampo(parcdGrupoUnidadeGestora)
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Presets the field to the creation unit when the user may use any unit, or to the user's
    ''' permitted unit otherwise. It then runs the normal validation without supValidaCampo, so the
    ''' description and flags are loaded from the database.
    ''' </summary>
    Sub subInicializa_CampoUnidadeGestora(ByVal parcdGrupoUnidadeGestora As Object,
                                          ByVal parEnuGrupoUnidadeGestora As enuTipoGrupoUnidadeGestora,
                                          Optional ByVal parSetaFoco As Boolean = False)

        parcdGrupoUnidadeGestora.Enabled = True

        If glbPermissaoUG = 9999 Then
            parcdGrupoUnidadeGestora.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
            parcdGrupoUnidadeGestora.Description = glbdsUGCriacao
        Else
            parcdGrupoUnidadeGestora.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            parcdGrupoUnidadeGestora.Description = glbdsPermissaoUG
        End If

        If parSetaFoco Then
            Call subVoltaCampo(parcdGrupoUnidadeGestora)
        End If

        Call funCritica_GrupoUnidadeGestora(parcdGrupoUnidadeGestora, parEnuGrupoUnidadeGestora, True)

    End Sub


    ''' <summary>
    ''' Builds the shared glbWhere filter from the kind and opens the generic lookup on
    ''' GrupoUnidadeGestora. It copies the chosen code, padded to four digits, into the field.
    ''' glbWhere is cleared afterwards so the filter does not carry over to the next lookup.
    ''' </summary>
    Sub subConsulta_GrupoUnidadeGestora(ByVal parcdGrupoUnidadeGestora As Object,
                                        ByVal parEnuGrupoUnidadeGestora As enuTipoGrupoUnidadeGestora,
                                        Optional ByVal parWhere As String = "")

        ' Set first so the ObterSQL helpers below add the clauses for this kind.
        TipoUnidadeGestora = parEnuGrupoUnidadeGestora
        glbWhere = "1 = 1"

        Select Case parEnuGrupoUnidadeGestora
            Case enuTipoGrupoUnidadeGestora.SomenteUG, enuTipoGrupoUnidadeGestora.SomenteUGCentralizadas, enuTipoGrupoUnidadeGestora.SomenteDescentralizadas
                glbWhere = glbWhere & " AND cdGrupoUnidadeGestora < 9000 "
            Case enuTipoGrupoUnidadeGestora.SomenteGrupo
                glbWhere = glbWhere & " AND cdGrupoUnidadeGestora < 9990 "
            Case enuTipoGrupoUnidadeGestora.MenosDireta
                glbWhere = glbWhere & " AND cdGrupoUnidadeGestora <> 9998 "
            Case enuTipoGrupoUnidadeGestora.MenosConsolidado
                glbWhere = glbWhere & " AND cdGrupoUnidadeGestora <> 9999 "
            Case enuTipoGrupoUnidadeGestora.SomenteUGeConsolidadoeCentralizado, enuTipoGrupoUnidadeGestora.SomenteUGeConsolidadoSemAutonoma, enuTipoGrupoUnidadeGestora.SomenteUGeConsolidado
                glbWhere = glbWhere & " AND (cdGrupoUnidadeGestora < 8000 or cdGrupoUnidadeGestora= 9999)"
            Case enuTipoGrupoUnidadeGestora.TodasCentralizadas
                ' Plain units up to 8000 are always listed. Codes above 8000 are listed only when
                ' the group has no non-centralized member.
                glbWhere = glbWhere & " AND (cdGrupoUnidadeGestora <= 8000 or (cdGrupoUnidadeGestora > 8000 and " & UG_TODAS_CENTRALIZADAS & "))"

            Case enuTipoGrupoUnidadeGestora.SomenteAutonomas
                glbWhere = glbWhere & " AND EXISTS (SELECT 1 FROM UnidadeGestora"
                ' ToString("D") writes the enum's numeric value into the SQL.
                glbWhere = glbWhere & String.Format("        WHERE idFormaContabilizacao = {0}", enuTipoBaseDados.UnidadeGestoraAutonoma.ToString("D"))
                glbWhere = glbWhere & "           AND UnidadeGestora.cdUnidadeGestora = GrupoUnidadeGestora.cdGrupoUnidadeGestora"
                glbWhere = glbWhere & "        )"

            Case enuTipoGrupoUnidadeGestora.ComPermissaoImportacaoMSC

                glbWhere = glbWhere & " AND EXISTS (SELECT 1 FROM UnidadeGestora"
                glbWhere = glbWhere & "        WHERE (idFormaContabilizacao = " & enuTipoBaseDados.UnidadeGestoraAutonoma & " OR idFormaContabilizacao = " & enuTipoBaseDados.UnidadeGestoraGerencial & ")"
                glbWhere = glbWhere & "           AND PERMITE_IMPORTAR_MSC = 'S'"
                glbWhere = glbWhere & "           AND UnidadeGestora.cdUnidadeGestora = GrupoUnidadeGestora.cdGrupoUnidadeGestora"
                glbWhere = glbWhere & "        )"
            Case enuTipoGrupoUnidadeGestora.PrestacaoDeConta

                ' Lists the consolidated group 9999, or units from 0 to 8000 whose
                ' idPrestacaoContas is 2.
                glbWhere = glbWhere & " AND (cdGrupoUnidadeGestora = 9999 OR "
                glbWhere = glbWhere & "      (cdGrupoUnidadeGestora BETWEEN 0 AND 8000 AND "
                glbWhere = glbWhere & "       EXISTS (SELECT 1 FROM UnidadeGestora"
                glbWhere = glbWhere & "                WHERE idPrestacaoContas = 2 "
                glbWhere = glbWhere & "                  AND UnidadeGestora.cdUnidadeGestora = GrupoUnidadeGestora.cdGrupoUnidadeGestora"
                glbWhere = glbWhere & "               ))) "
        End Select
        glbWhere &= ObterSQLUgsReinf()

        glbWhere &= ObterSQLSomenteUgsCentralizadas()
        glbWhere &= ObterSQLSomenteDescentralizadas()
        glbWhere &= ObterSQLSemUgsAutonomas()

        If Not String.IsNullOrWhiteSpace(parWhere) Then
            glbWhere = glbWhere & " AND " & parWhere
        End If

        ' A user limited to one unit sees only that code in the lookup, matching the check in
        ' funCritica_GrupoUnidadeGestora.
        If glbPermissaoUG <> 9999 Then
            glbWhere = glbWhere & " AND cdGrupoUnidadeGestora = " & glbPermissaoUG & " "
        End If

        Call funConsultaTabela("GrupoUnidadeGestora", True)
        ' An empty glbItemSelect means nothing was chosen, and the field keeps its value.
        If glbItemSelect <> "" Then
            parcdGrupoUnidadeGestora.Text = glbItemSelect
            parcdGrupoUnidadeGestora.Text = VB6Methods.Format6(parcdGrupoUnidadeGestora.Text, "0000", 0, 0)
            glbItemSelect = VB6VariantMethods.Null6
            ' Sends a Tab keystroke so focus leaves the field as if the user had tabbed out of it.
            SendKeys("{TAB}", False)
        End If

        glbWhere = ""

    End Sub


End Class

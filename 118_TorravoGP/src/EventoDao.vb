' Data access for events: loading them with optional filters, reading and rewriting their critique
' text, moving them between send states, deleting them, and creating copies or cancellation
' events. Cancelar and Duplicar both call InserirEvento for a new DORVOLIX_EVENTOS row and then
' DuplicarEventoEspecializado to copy the event's row in its type-specific table under the new
' UId. The dependency methods read link-field lists from DependenteDeAttribute and match them by
' reflection against event properties to build WHERE clauses. Every query runs on the shared
' glbDatabaseEmpresaODBC connection, and AtualizarSituacao also reads the shared glbInTransacao
' flag.
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports GP.Dominio
Imports System.Text
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSUSQL
Imports VB = Microsoft.VisualBasic

''' <summary>
''' Shared data-access methods over DORVOLIX_EVENTOS and its lot link table DORVOLIX_EVENTOLOTEEVENTOS. SQL
''' is built by string formatting, and text values that come from a unit code have their single
''' quotes doubled before they are placed in the SQL.
''' </summary>
Public Class EventoDao
    ''' <summary>
    ''' Returns the recordset still open; this method does not call FecharRecordSet on it, so the
    ''' caller must close it after reading.
    ''' </summary>
    Public Shared Function Carregar(tipoEvento As TipoEvento, data As Date, situacao As Situacao, ug As String) As DAORecordset
        Dim rsEventos As DAORecordset = Nothing

        ' JsonEnvio and JsonRetorno are 'S'/'N' flags taken from the most recent lot linked to the
        ' event, ordered by DATA descending. ExisteCancelamento is 1 when another event points at
        ' this one through UIdCancelar, and SituacaoEventoCancelamento is the situation of one
        ' such event.
        funConsultaSQLEx(
        String.Format(
    "
SELECT
    EVT.UId,
    EVT.TipoEventoUId,
    EVT.UnidadeGestora,
    EVT.Data,
    EVT.Operacao,
    EVT.Hash,
    EVT.SituacaoUId,
    EVT.JaEnviado,
    EVT.CodigoRegistroInformacao,
    CASE WHEN NOT (SELECT TOP 1 B.JsonEnvio
                   FROM DORVOLIX_EVENTOLOTEEVENTOS A
                     INNER JOIN DORVOLIX_EVENTOLOTE B ON B.UId = A.LoteUId
                   WHERE A.EventoUId = EVT.UId
                   ORDER BY DATA DESC) IS NULL
        THEN 'S'
        ELSE 'N'
    END JsonEnvio,
    CASE WHEN NOT (SELECT TOP 1 B.JsonRetorno
                   FROM DORVOLIX_EVENTOLOTEEVENTOS A
                     INNER JOIN DORVOLIX_EVENTOLOTE B ON B.UId = A.LoteUId
                   WHERE A.EventoUId = EVT.UId
                   ORDER BY DATA DESC) IS NULL
        THEN 'S'
        ELSE 'N'
    END JsonRetorno,
    EVT.UIdCancelar,
    CASE WHEN EXISTS(SELECT TOP 1 1 FROM DORVOLIX_EVENTOS CANC
                     WHERE CANC.UIdCancelar = EVT.UId)
        THEN 1
        ELSE 0
    END AS ExisteCancelamento,
    (SELECT TOP 1 SituacaoUId 
     FROM DORVOLIX_EVENTOS CANC
     WHERE CANC.UIdCancelar = EVT.UId) AS SituacaoEventoCancelamento
FROM DORVOLIX_EVENTOS EVT
{0}
ORDER BY EVT.Data, EVT.TipoEventoUId",
        RetornarWhereCarregamentoEventos(tipoEvento, data, situacao, ug)), 512, glbDatabaseEmpresaODBC, rsEventos)

        Return rsEventos
    End Function

    ''' <summary>
    ''' A zero enum value, Date.MinValue or "Todas" (in any letter case) turns off that filter. With
    ''' all four off, the result is an empty string, so no WHERE is added. With only a type and the
    ''' unit "01", the result is "WHERE EVT.TipoEventoUId = n AND EVT.UnidadeGestora = '01'".
    ''' </summary>
    Private Shared Function RetornarWhereCarregamentoEventos(tipoEvento As TipoEvento, data As Date, situacao As Situacao, ug As String) As String
        Dim wheres As New List(Of String)

        ' This test must list the same four conditions as the blocks below; otherwise the
        ' conditions appear without WHERE, or WHERE appears with nothing after it.
        If tipoEvento <> 0 OrElse data > Date.MinValue OrElse situacao <> 0 OrElse Not String.Equals(ug, "Todas", StringComparison.InvariantCultureIgnoreCase) Then wheres.Add("WHERE")

        ' Set once a condition has been written, so AND is placed only between conditions and
        ' never right after WHERE.
        Dim possuiPesquisa As Boolean

        If tipoEvento <> 0 Then
            wheres.Add(String.Format("EVT.TipoEventoUId = {0}", CInt(tipoEvento)))
            possuiPesquisa = True
        End If

        If data > Date.MinValue Then
            If possuiPesquisa Then wheres.Add("AND")
            ' CONVERT(DATE, ...) drops the time part of the stored value, so every event on that
            ' calendar day matches.
            wheres.Add(String.Format("CONVERT(DATE, EVT.Data) = '{0}'", data.ToSql()))
            possuiPesquisa = True
        End If

        If situacao <> 0 Then
            If possuiPesquisa Then wheres.Add("AND")
            wheres.Add(String.Format("EVT.SituacaoUId = {0}", CInt(situacao)))
            possuiPesquisa = True
        End If

        ' A Nothing unit does not equal "Todas", so it still adds a filter, comparing against an
        ' empty string.
        If Not String.Equals(ug, "Todas", StringComparison.InvariantCultureIgnoreCase) Then
            If possuiPesquisa Then wheres.Add("AND")
            wheres.Add(String.Format("EVT.UnidadeGestora = '{0}'", If(ug, String.Empty).Replace("'", "''")))
        End If

        Return String.Join(" ", wheres)
    End Function

    ''' <summary>
    ''' Returns True only when the event's row exists and its Criticas column is not NULL. A missing
    ''' row gives False.
    ''' </summary>
    Friend Shared Function PossuiCriticasGravadas(evento As Evento) As Boolean
        Dim possuiCriticas As Boolean

        Dim sql As String =
        String.Format(
"
SELECT TOP 1 1
FROM DORVOLIX_EVENTOS
WHERE UId = '{0}'
  AND NOT Criticas IS NULL
", evento.UId)

        Dim rsPossuiCriticas As DAORecordset = Nothing

        Try
            funConsultaSQLEx(sql, 512, glbDatabaseEmpresaODBC, rsPossuiCriticas)
            possuiCriticas = Not rsPossuiCriticas.EOF
        Finally
            ' Runs even when the query throws, so the recordset is released on every path.
            rsPossuiCriticas.FecharRecordSet()
        End Try

        Return possuiCriticas
    End Function

    ''' <summary>
    ''' Each CamposDependentes entry has the form "property:column", and only the part after the
    ''' colon is selected; an entry with no colon is used whole. For example, "A:B" selects B. The
    ''' caller must close the returned recordset.
    ''' </summary>
    Public Shared Function ObterRegistrosDependentesParaMarcar(evento As Evento, attribute As DependenteDeAttribute) As DAORecordset
        Dim rsDependentes As DAORecordset = Nothing

        Dim sql As String =
    "
SELECT {0}
FROM {1}
WHERE {2}
"
        ' The WHERE part comes from the TabelaDependenteCamposLigacao entries, matched against the
        ' event's own property values.
        sql = String.Format(sql,
                            String.Join(",", attribute.CamposDependentes.Select(Function(c) If(c.Split(":"c).Length > 1, c.Split(":"c)(1), c))),
                            attribute.TabelaDependente,
                            ObterDependenteDeWhere(evento, attribute.TabelaDependenteCamposLigacao))


        funConsultaSQLEx(sql, 512, glbDatabaseEmpresaODBC, rsDependentes)

        Return rsDependentes
    End Function

    ''' <summary>
    ''' The event class is found from the lot's type before any query runs, so a missing class stops
    ''' the call before anything is read.
    ''' </summary>
    Public Shared Function ObterEventosDoLote(lote As Lote, classesEventos As List(Of Type), Optional completo As Boolean = False) As List(Of Evento)
        Dim classeEvento As Type = Evento.ObterClassePeloTipoEvento(lote.TipoEventoUId, classesEventos)

        If classeEvento Is Nothing Then
            Throw New Exception($"Classe do evento não definida para o tipo '{lote.TipoEventoUId.GetDescription}'.")
        End If

        Dim campos As String

        ' completo picks the wider column list, and the same flag is also passed to
        ' CriarEventoEspecializado for each row.
        If completo Then
            campos = "B.UId, B.TipoEventoUId, B.Data, B.Operacao, B.SituacaoUId, B.UIdCancelar"
        Else
            campos = "B.UId, B.SituacaoUId"
        End If

        Dim sql As String =
        String.Format(
"
SELECT
    {0}
FROM DORVOLIX_EVENTOLOTEEVENTOS A
    INNER JOIN DORVOLIX_EVENTOS B ON B.UId = A.EventoUId
WHERE A.LoteUId = '{1}'
", campos, lote.UId)

        Dim eventos As New List(Of Evento)
        Dim rsEventos As DAORecordset = Nothing

        Try
            funConsultaSQLEx(sql, 512, glbDatabaseEmpresaODBC, rsEventos)

            ' Builds one specialized event per link row, in the order the database returns them; a
            ' lot with no links gives an empty list.
            Do While Not rsEventos.EOF
                Dim eventoEspecializado As Evento = Evento.CriarEventoEspecializado(rsEventos, classeEvento, lote.TipoEventoUId, Nothing, Nothing, Nothing, completo)

                eventos.Add(eventoEspecializado)

                rsEventos.MoveNext()
            Loop
        Finally
            rsEventos.FecharRecordSet()
        End Try

        Return eventos
    End Function

    ''' <summary>
    ''' One new GUID is written to CodigoRegistroInformacao in the database and copied onto the
    ''' object, so both hold the same code. GerarCancelamentoDto later reads this column.
    ''' </summary>
    Friend Shared Sub MarcarComoProcessadoComSucesso(evento As Evento)
        Dim uIdEventoRetorno As Guid = System.Guid.NewGuid()

        ' The SQL writes the literal situation 6, while the object is given
        ' Situacao.ProcessadoComSucesso. If either one changes, both must be changed together to
        ' stay in step.
        funExecutaSQLEx(
    String.Format(
"
UPDATE DORVOLIX_EVENTOS SET
    JaEnviado = 1,
    SituacaoUId = {0},
    CodigoRegistroInformacao = '{1}'
WHERE UId = '{2}'
", 6, uIdEventoRetorno, evento.UId), 512, glbDatabaseEmpresaODBC)

        evento.JaEnviado = True
        evento.SituacaoUId = Situacao.ProcessadoComSucesso
        evento.CodigoRegistroInformacao = uIdEventoRetorno.ToString()
    End Sub

    ''' <summary>
    ''' The link rows are deleted first, so no DORVOLIX_EVENTOLOTEEVENTOS row is left pointing at
    ''' the removed event. The two statements are not grouped in a transaction here.
    ''' </summary>
    Friend Shared Sub Excluir(evento As Evento)
        funExecutaSQLEx(String.Format("
DELETE FROM DORVOLIX_EVENTOLOTEEVENTOS
WHERE EventoUId = '{0}'", evento.UId), 512, glbDatabaseEmpresaODBC)

        funExecutaSQLEx(String.Format("
DELETE FROM DORVOLIX_EVENTOS
WHERE UId = '{0}'", evento.UId), 512, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Writes the literal situation 5 and clears the code to NULL in the database; on the object
    ''' the code becomes an empty string rather than Nothing.
    ''' </summary>
    Friend Shared Sub MarcarComoProcessadoComErro(evento As Evento)
        Dim uIdEventoRetorno As Guid = System.Guid.NewGuid()

        funExecutaSQLEx(
    String.Format(
"
UPDATE DORVOLIX_EVENTOS SET
    JaEnviado = 1,
    SituacaoUId = {0},
    CodigoRegistroInformacao = NULL
WHERE UId = '{1}'
", 5, evento.UId), 512, glbDatabaseEmpresaODBC)

        evento.JaEnviado = True
        evento.SituacaoUId = Situacao.ProcessadoComErro
        evento.CodigoRegistroInformacao = String.Empty
    End Sub

    ''' <summary>
    ''' Returns the event to a sendable state: JaEnviado is set to 0, the literal situation 1 is
    ''' written and the code is cleared, matching Situacao.ProntoParaEnvio on the object.
    ''' </summary>
    Friend Shared Sub MarcarComoProntoParaEnvio(evento As Evento)
        Dim uIdEventoRetorno As Guid = System.Guid.NewGuid()

        funExecutaSQLEx(
    String.Format(
"
UPDATE DORVOLIX_EVENTOS SET
    JaEnviado = 0,
    SituacaoUId = {0},
    CodigoRegistroInformacao = NULL
WHERE UId = '{1}'
", 1, evento.UId), 512, glbDatabaseEmpresaODBC)

        evento.JaEnviado = False
        evento.SituacaoUId = Situacao.ProntoParaEnvio
        evento.CodigoRegistroInformacao = String.Empty
    End Sub

    ''' <summary>
    ''' The new event has operation "E" and carries the original UId in UIdCancelar. This is the
    ''' link that ExisteCancelamento and the ExisteCancelamento column of Carregar look for.
    ''' </summary>
    Public Shared Sub Cancelar(evento As Evento)
        Dim uIdNovoEvento = InserirEvento(evento.TipoEventoUId, New UnidadeGestora() With {.Codigo = evento.UnidadeGestora}, "E", Situacao.ProntoParaEnvio, evento.UId)
        DuplicarEventoEspecializado(evento, uIdNovoEvento)
    End Sub

    ''' <summary>
    ''' Reads one row only to learn the table's column list. The copy itself is an INSERT...SELECT
    ''' inside the database. For columns UId, EventoUId, Valor and a date column D, the statement is
    ''' "INSERT INTO T(EventoUId,Valor,D) SELECT TOP 1 'new',Valor,CONVERT(DATE, D) FROM T WHERE
    ''' EventoUId='old'".
    ''' </summary>
    Private Shared Sub DuplicarEventoEspecializado(evento As Evento, uIdNovoEvento As Guid)
        Dim atributo As TipoEventoAttribute = Evento.ObterAtributoDoEvento(Of TipoEventoAttribute)(evento)
        Dim tabelaEspecializacao As String = atributo.TabelaEvento

        Dim rsEvento As DAORecordset = Nothing

        Try
            funConsultaSQLEx($"SELECT TOP 1 * FROM {tabelaEspecializacao} WHERE EventoUId = '{evento.UId}'", 512, glbDatabaseEmpresaODBC, rsEvento)

            Dim camposSelect As String = String.Empty
            Dim valoresSelect As String = String.Empty
            Dim count As Integer = 0

            For Each field As DAOField In rsEvento.Fields
                ' The UId column is left out of both the column list and the values, so the copied
                ' row does not reuse the source row's key.
                If field.Name.Equals("UId", StringComparison.InvariantCultureIgnoreCase) Then Continue For

                ' Adds a comma before every column except the first one written; count only grows
                ' for columns that are kept.
                If count > 0 Then
                    camposSelect &= ","
                    valoresSelect &= ","
                End If

                camposSelect &= field.Name

                ' The copy is attached to the new event by writing the new GUID in place of the
                ' source EventoUId.
                If field.Name.Equals("EventoUId", StringComparison.InvariantCultureIgnoreCase) Then
                    valoresSelect &= $"'{uIdNovoEvento}'"
                Else
                    Select Case field.Type
                        Case dbDate
                            ' Date columns go through CONVERT(DATE, ...), so any time part of the
                            ' source value is not copied.
                            valoresSelect &= $"CONVERT(DATE, {field.Name})"
                        Case Else
                            valoresSelect &= field.Name
                    End Select
                End If

                count += 1
            Next

            ' If the source has no specialization row, the SELECT returns nothing and the new
            ' DORVOLIX_EVENTOS row is left without a copy.
            funExecutaSQLEx($"INSERT INTO {tabelaEspecializacao}({camposSelect}) SELECT TOP 1 {valoresSelect} FROM {tabelaEspecializacao} WHERE EventoUId = '{evento.UId}'", 512, glbDatabaseEmpresaODBC)
        Finally
            rsEvento.FecharRecordSet()
        End Try
    End Sub

    ''' <summary>
    ''' Same path as Cancelar, but with operation "I" and no UIdCancelar, so the copy is not treated
    ''' as a cancellation.
    ''' </summary>
    Public Shared Sub Duplicar(evento As Evento)
        Dim uIdNovoEvento As Guid = InserirEvento(evento.TipoEventoUId, New UnidadeGestora() With {.Codigo = evento.UnidadeGestora}, "I", Situacao.ProntoParaEnvio)
        DuplicarEventoEspecializado(evento, uIdNovoEvento)
    End Sub

    ''' <summary>
    ''' Reads the first row's Criticas through LerString. The Finally block still closes the
    ''' recordset after the Return inside Try.
    ''' </summary>
    Friend Shared Function CarregarCriticas(evento As Evento) As String
        Dim sql As String =
        String.Format(
"
SELECT
    Criticas
FROM DORVOLIX_EVENTOS
WHERE UId = '{0}'
", evento.UId)

        Dim rsCriticas As DAORecordset = Nothing

        Try
            funConsultaSQLEx(sql, 512, glbDatabaseEmpresaODBC, rsCriticas)
            Return LerString(rsCriticas("Criticas"))
        Finally
            rsCriticas.FecharRecordSet()
        End Try
    End Function

    ''' <summary>
    ''' Each TabelaDependenteCamposLigacao entry has the form "column:property": the left part is
    ''' the SQL column, and the right part (or the whole entry when there is no colon) is an event
    ''' property, matched ignoring case. For example, "C:P" with P = 7 gives "C = 7". Conditions are
    ''' joined with AND, and each value is written through its text form without quotes.
    ''' </summary>
    Private Shared Function ObterDependenteDeWhere(evento As Evento, camposLigacao As String()) As String
        Dim where As String = String.Empty

        For Each ligacao As String In camposLigacao
            If Not String.IsNullOrWhiteSpace(where) Then
                where &= " AND "
            End If

            Dim ligacoes As String() = ligacao.Split(":"c)

            Dim ligCampo As String = If(ligacoes.Length > 1, ligacoes(1), ligacoes(0)).ToLower()
            Dim propLigacao As String = ligacoes(0)

            ' Takes the first public property whose lowercased name matches, so a property that
            ' differs only by case from another gives whichever one comes first.
            Dim propriedade = evento.GetType().GetProperties().Where(Function(p) p.Name.ToLower() = ligCampo).FirstOrDefault()

            If propriedade Is Nothing Then Throw New Exception($"Não foi localizado a propriedade '{ligCampo}' na classe '{evento.GetType().Name}'")

            where &= $"{propLigacao} = {propriedade.GetValue(evento)}"
        Next

        Return where
    End Function

    ''' <summary>
    ''' Here CamposDependentes has the form "property:column": the left part names the event
    ''' property, and the right part (or the whole entry) is the column being compared. For example,
    ''' "P:C" with P = 7 gives "C = 7". The columns selected are the left parts of
    ''' TabelaDependenteCamposLigacao, with duplicates removed.
    ''' </summary>
    Public Shared Function ObterRegistrosDependentesParaDesmarcar(evento As Evento, dependenteDeAttr As DependenteDeAttribute) As DAORecordset
        Dim propsInfo As New List(Of PropertyInfo) 'propriedades da classe ligadas em AND

        ' propsInfo is filled in the same order as CamposDependentes, and any missing property
        ' throws. This keeps the two lists parallel for the index used further down.
        For Each ligacao As String In dependenteDeAttr.CamposDependentes
            Dim camposDependentes As String() = ligacao.Split(":"c)

            Dim propInfo As PropertyInfo = evento.GetType().GetProperties().Where(Function(p) p.Name.ToLower() = camposDependentes.First().ToLower()).FirstOrDefault()

            If propInfo Is Nothing Then
                Throw New Exception($"Propriedade de ligação '{dependenteDeAttr.CamposDependentes}' da tabela '{dependenteDeAttr.TabelaDependente}' não localizado na classe do tipo de evento {EnumExtensions.GetDescription(evento.TipoEventoUId)}.")
            Else
                propsInfo.Add(propInfo)
            End If
        Next

        'carregar dependentes da tabela
        Dim rsDependentes As DAORecordset = Nothing

        Dim sqlSelect As String =
    "
SELECT DISTINCT
    {0}
FROM {1}
WHERE "
        sqlSelect = String.Format(sqlSelect, String.Join(",", dependenteDeAttr.TabelaDependenteCamposLigacao.Select(Function(c) c.Split(":"c)(0))), dependenteDeAttr.TabelaDependente)

        Dim count As Integer = 0
        For Each propInfo As PropertyInfo In propsInfo
            If count > 0 Then
                sqlSelect &= " AND "
            End If

            ' count indexes both CamposDependentes and propsInfo, which relies on the parallel
            ' order built above.
            Dim campos As String() = dependenteDeAttr.CamposDependentes(count).Split(":"c)

            sqlSelect &= $"{If(campos.Length > 1, campos(1), campos(0))} = {propsInfo(count).GetValue(evento)} "

            count += 1
        Next

        funConsultaSQLEx(sqlSelect, 512, glbDatabaseEmpresaODBC, rsDependentes)

        Return rsDependentes
    End Function

    ''' <summary>
    ''' If a transaction is already open, this method joins it and leaves the commit or rollback to
    ''' its owner. Otherwise it opens its own transaction, commits it, or rolls it back before
    ''' rethrowing.
    ''' </summary>
    Public Shared Sub AtualizarSituacao(evento As Evento)
        Dim inTransacao As Boolean = glbInTransacao

        Dim criticas As String

        Try
            If Not inTransacao Then supBeginTrans()

            ' Criticas is set to NULL first, so an event whose current critiques are blank ends up
            ' with no stored text.
            funExecutaSQLEx(
        String.Format(
"
UPDATE DORVOLIX_EVENTOS SET
    SituacaoUId = {0},
    Criticas = NULL
WHERE UId = '{1}'", CInt(evento.SituacaoUId), evento.UId), 512, glbDatabaseEmpresaODBC)

            criticas = evento.ObterCriticas(False)

            If Not String.IsNullOrWhiteSpace(criticas) Then
                Dim rsCriticas As DAORecordset = Nothing

                Try
                    ' The text is written through an editable recordset as bytes in
                    ' Encoding.Default, the system's ANSI code page, using GravarBytes rather than
                    ' an SQL literal.
                    funCreateRecordsetEx(String.Format("
SELECT 
    Criticas 
FROM DORVOLIX_EVENTOS
WHERE UId = '{0}'", evento.UId), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tsEdicao, glbPlataforma, rsCriticas)

                    rsCriticas.Edit()
                    GravarBytes(Encoding.Default.GetBytes(criticas), rsCriticas("Criticas"))
                    rsCriticas.Update()
                Finally
                    rsCriticas.FecharRecordSet()
                End Try
            End If

            If Not inTransacao Then supCommitTrans()
        Catch ex As Exception
            If Not inTransacao Then supRollback()
            ' A bare Throw rethrows the original exception with its stack after the rollback.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Finds events of the dependent class's type in the same unit that are not in situations 4 or
    ''' 6 and are not already in eventosListados. When available, it also limits them to the
    ''' dependent records' key values and to a competence cutoff. The caller must close the returned
    ''' recordset.
    ''' </summary>
    Public Shared Function ObterRegistrosDependentesNaoListados(eventosListados As List(Of Evento), registrosDependentes As DAORecordset, dependenteDaClasse As Type, unidadeGestora As String, _
                                                         dependenteDeAttribute As DependenteDeAttribute, evento As Evento) As DAORecordset
        'obter eventos possíveis para carregar registros dependentes
        Dim tipoEventoDaClasse As TipoEventoAttribute = Evento.ObterAtributoDaClasseDoEvento(Of TipoEventoAttribute)(dependenteDaClasse)

        Dim eventosListadosPossiveis As List(Of Evento) = eventosListados.Where(Function(evt) evt.TipoEventoUId = tipoEventoDaClasse.TipoEvento).ToList()

        ' The dependent recordset is used as a filter only when it is not Nothing and its field
        ' count can be read and is above zero. Any error while reading Fields turns the filter off
        ' instead of failing the call.
        Dim usarDependenteWhere As Boolean = Not registrosDependentes Is Nothing

        If usarDependenteWhere Then
            Try
                usarDependenteWhere = registrosDependentes.Fields.Count > 0
            Catch ex As Exception
                usarDependenteWhere = False
            End Try
        End If

        Dim sqlDependentesNoFilter As String =
            "
SELECT
    EVT.UId,
    EVT.TipoEventoUId,
    EVT.UnidadeGestora,
    EVT.Data,
    EVT.Operacao,
    EVT.Hash,
    EVT.SituacaoUId,
    EVT.CodigoRegistroInformacao,
    EVT.UIdCancelar
FROM DORVOLIX_EVENTOS EVT
    INNER JOIN {0} TAB ON TAB.EventoUId = EVT.UId
    {1}
WHERE EVT.TipoEventoUId = {2}
  AND NOT EVT.SituacaoUId IN (4,6)
  AND EVT.UnidadeGestora = '{3}'
  {4}
  {5}  
  {6}
"

        ' {1} adds the attribute's optional extra JOIN. {4} excludes the UIds already listed, so
        ' they are not returned twice. {5} adds the key-value condition, and {6} adds the
        ' competence cutoff when the attribute names a competence column.
        sqlDependentesNoFilter = String.Format(sqlDependentesNoFilter,
            tipoEventoDaClasse.TabelaEvento,
            If(Not String.IsNullOrWhiteSpace(dependenteDeAttribute.JoinParaAnaliseDependenciaEnvio), dependenteDeAttribute.JoinParaAnaliseDependenciaEnvio, String.Empty),
            CInt(tipoEventoDaClasse.TipoEvento),
            If(unidadeGestora, String.Empty).Replace("'", "''"),
            If(eventosListadosPossiveis.Count > 0, $"AND NOT EVT.UId IN ({String.Join(",", eventosListadosPossiveis.Select(Function(evt) $"'{evt.UId}'"))})", String.Empty),
            If(usarDependenteWhere, $" AND {ObterDependenteDeWhere(registrosDependentes, dependenteDaClasse, tipoEventoDaClasse.TipoEvento, dependenteDeAttribute)}", String.Empty),
            If(Not String.IsNullOrWhiteSpace(dependenteDeAttribute.CampoCompetenciaTabelaEvento), $"  AND {ObterCompetencia(evento, dependenteDeAttribute)}", String.Empty))

        Dim rsDependenteDependente As DAORecordset = Nothing

        funConsultaSQLEx(sqlDependentesNoFilter, 512, glbDatabaseEmpresaODBC, rsDependenteDependente)

        Return rsDependenteDependente
    End Function

    ''' <summary>
    ''' Reads the event property named by the attribute, matched ignoring case, and applies
    ''' UltimoDiaDoMes to it. It then returns a condition that keeps table rows whose competence is
    ''' on or before that date. CDate throws if the value cannot be converted.
    ''' </summary>
    Private Shared Function ObterCompetencia(evento As Evento, dependenteDeAttribute As DependenteDeAttribute) As Object
        Dim propriedade As PropertyInfo =
            evento.GetType().GetProperties().Where(Function(p) p.Name.ToLower() = dependenteDeAttribute.NomePropriedadeCompetenciaEvento.ToLower()).FirstOrDefault()

        If propriedade Is Nothing Then
            Throw New Exception($"Propriedade '{dependenteDeAttribute.NomePropriedadeCompetenciaEvento}' não localizada na classe do tipo '{evento.GetType().Name}'.")
        End If

        Dim valorPropriedade As Date = CDate(propriedade.GetValue(evento)).UltimoDiaDoMes

        Return $"TAB.{dependenteDeAttribute.CampoCompetenciaTabelaEvento} <= '{valorPropriedade.ToSql()}'"
    End Function

    ''' <summary>
    ''' With one column, the result is "column IN (v1,v2,...)". With several columns, each row
    ''' becomes an AND group and the groups are joined with OR. For example, rows (a=1,b=2) and
    ''' (a=3,b=4) give "a = 1 AND b = 2 OR a = 3 AND b = 4". Values are written through their text
    ''' form without quotes.
    ''' </summary>
    Private Shared Function ObterDependenteDeWhere(registrosDependentes As DAORecordset, dependenteDaClasse As Type, tipoEvento As TipoEvento, _
                                            dependenteDeAttribute As DependenteDeAttribute) As String
        'tem apenas 1 coluna a ser utilizada no IN e obtido os valores

        Dim where As String

        If registrosDependentes.Fields.Count = 1 Then
            Dim nomePropriedadeDependente As String = registrosDependentes.Fields(0).Name.ToLower()
            Dim campoLigacao As String = registrosDependentes.Fields(0).Name

            'identificar o relacionamento de ligação entre o dependente e a sua dependência
            For Each ligacao As String In dependenteDeAttribute.TabelaDependenteCamposLigacao
                Dim campos As List(Of String) = ligacao.Split(":"c).ToList()

                ' In the one-column case, if any part of a "column:property" entry equals the
                ' field name, the property part becomes both the name checked on the class and the
                ' column written in the IN clause.
                If campos.Exists(Function(c) c.ToLower() = nomePropriedadeDependente) Then
                    nomePropriedadeDependente = If(campos.Count > 1, campos(1), campos(0))
                    campoLigacao = nomePropriedadeDependente
                End If
            Next

            'verificar se propriedade existe na classe para consultar
            Dim propertyValue As PropertyInfo =
                dependenteDaClasse.GetProperties().Where(Function(p) p.Name.ToLower() = nomePropriedadeDependente.ToLower()).FirstOrDefault()

            ' Every mapped name must exist as a property of the dependent class, or the call
            ' throws before any SQL is built.
            If propertyValue Is Nothing Then Throw New Exception($"Propriedade '{nomePropriedadeDependente}' não localizada na classe do tipo '{EnumExtensions.GetDescription(tipoEvento)}'.")

            where = $"{campoLigacao} IN ({String.Join(",", ObterListaDeValoresDeCampo(registrosDependentes))})"
        Else
            ' In the several-column case, each field is only checked against the class here; the
            ' conditions below still use the raw field names from the recordset.
            For Each field As DAOField In registrosDependentes.Fields
                Dim nomePropriedadeDependente As String = field.Name.ToLower()

                'identificar o relacionamento de ligação entre o dependente e a sua dependência
                For Each ligacao As String In dependenteDeAttribute.TabelaDependenteCamposLigacao
                    Dim campos As List(Of String) = ligacao.Split(":"c).ToList()

                    If campos.Exists(Function(c) c.ToLower() = nomePropriedadeDependente) Then
                        nomePropriedadeDependente = If(campos.Count > 1, campos(1), campos(0)).ToLower()
                    End If
                Next

                'verificar se propriedade existe na classe para consultar
                Dim propertyValue As PropertyInfo =
                dependenteDaClasse.GetProperties().Where(Function(p) p.Name.ToLower() = nomePropriedadeDependente).FirstOrDefault()

                If propertyValue Is Nothing Then Throw New Exception($"Propriedade '{nomePropriedadeDependente}' não localizada na classe do tipo '{EnumExtensions.GetDescription(tipoEvento)}'.")
            Next

            where = String.Empty
            ' Rewinds first, because the recordset may already have been read to EOF by the
            ' caller.
            registrosDependentes.MoveFirst()

            Do While Not registrosDependentes.EOF
                If Not String.IsNullOrWhiteSpace(where) Then
                    where &= " OR "
                End If

                Dim whereSub As String = String.Empty

                For Each field As DAOField In registrosDependentes.Fields
                    If Not String.IsNullOrWhiteSpace(whereSub) Then whereSub &= " AND "

                    whereSub &= $"{field.Name} = {field.Value}"
                Next

                where &= whereSub

                registrosDependentes.MoveNext()
            Loop
        End If

        Return where
    End Function

    ''' <summary>
    ''' True when any event has UIdCancelar set to this event's UId, such as one created by
    ''' Cancelar.
    ''' </summary>
    Public Shared Function ExisteCancelamento(evento As Evento) As Boolean
        Dim existe As Boolean

        Dim sql As String = $"
SELECT TOP 1 1 FROM DORVOLIX_EVENTOS
WHERE UIdCancelar = '{evento.UId}'"

        Dim rsCancelamento As DAORecordset = Nothing

        Try
            funConsultaSQLEx(sql, 512, glbDatabaseEmpresaODBC, rsCancelamento)
            existe = Not rsCancelamento.EOF
        Finally
            rsCancelamento.FecharRecordSet()
        End Try

        Return existe
    End Function

    ''' <summary>
    ''' Rewinds, then collects the first column of each row as text. The recordset is left at EOF
    ''' afterwards.
    ''' </summary>
    Private Shared Function ObterListaDeValoresDeCampo(recordset As DAORecordset) As List(Of String)
        Dim valores As New List(Of String)

        recordset.MoveFirst()

        Do While Not recordset.EOF
            valores.Add(recordset.Fields(0).Value.ToString())

            recordset.MoveNext()
        Loop

        Return valores
    End Function

    ''' <summary>
    ''' The UIdCancelar column and value are added only when the argument is not System.Guid.Empty, which
    ''' is the default for Nothing. The returned GUID is the one written.
    ''' </summary>
    Public Shared Function InserirEvento(tipoEvento As TipoEvento, unidadeGestora As UnidadeGestora, operacao As String, situacao As Situacao, Optional uIdCancelar As Guid = Nothing) As Guid
        ' The GUID is written in uppercase text. The {0} column and the {6} value use the same
        ' Guid.Empty test, so the column list and the value list stay aligned. The Data column is
        ' not written by this insert.
        Dim uIdNovoEvento As Guid = System.Guid.NewGuid()

        funExecutaSQLEx(String.Format("
INSERT INTO DORVOLIX_EVENTOS(
    UId, 
    TipoEventoUId, 
    UnidadeGestora, 
    Operacao, 
    SituacaoUId
    {0}
)
VALUES(
    '{1}',
    {2}, 
    '{3}', 
    '{4}', 
    {5}
    {6}
)",
If(uIdCancelar <> System.Guid.Empty, ",UIdCancelar", String.Empty),
uIdNovoEvento.ToString().ToUpper(), CInt(tipoEvento), If(unidadeGestora.Codigo, String.Empty).Replace("'", "''"), operacao, CInt(situacao), If(uIdCancelar <> System.Guid.Empty, $",'{uIdCancelar}'", String.Empty)), 512, glbDatabaseEmpresaODBC)

        Return uIdNovoEvento
    End Function

    ''' <summary>
    ''' Reads the registration code of the event that this one cancels, the one named by
    ''' UIdCancelar; this code is written by MarcarComoProcessadoComSucesso. First fails when no row
    ''' matches.
    ''' </summary>
    Public Shared Function GerarCancelamentoDto(evento As Evento) As CancelamentoDto
        Return supEnumeraSQL(Of CancelamentoDto)($"
SELECT
    CodigoRegistroInformacao AS CodigoRegistro
FROM DORVOLIX_EVENTOS
WHERE UId = '{evento.UIdCancelar}'", 512, glbDatabaseEmpresaODBC).First()
    End Function
End Class

' Stores batches of events (lotes) in DORVOLIX_EVENTOLOTE, links each batch to its events in
' DORVOLIX_EVENTOLOTEEVENTOS and keeps the rows of DORVOLIX_EVENTOS in step. `GravarLoteEnvio`
' inserts a batch, writes its JSON payloads through an edited recordset, then links and marks its
' events. Later calls (`AtualizarEnvioDePacote`, `AtualizarSituacaoProcessamentoPacote`,
' `AtualizarRetornoLote`) update that same row by UId. `ObterLotesPendentes`, `CarregarLotes`,
' `ObterJSon` and `ObterJSonEvento` read it back. Every method works through the global database
' handles, and text built into SQL goes through `EscaparTexto`.
Imports Newtonsoft.Json
Imports SULibrary
Imports SULibrary.modSULIB
Imports VBLibrary
Imports System.Text

Public Class LoteDao

    ''' <summary>
    ''' Each batch is written on its own, so if one fails, the batches before it stay written.
    ''' </summary>
    Public Sub GravarLotesEnvio(lotes As List(Of Lote))
        For Each loteAtual In lotes
            GravarLoteEnvio(loteAtual)
        Next
    End Sub


    Public Shared Sub GravarLoteEnvio(lote As Lote)
        ' A fresh key is made on every call and is not copied back into `lote.UId`. The same value
        ' keys the JSON writes and the event links below.
        Dim loteUId As Guid = System.Guid.NewGuid
        Dim uidString As String = loteUId.ToString.ToUpper

        ' The optional column and its value are added together only when
        ' `SituacaoProcessamentoPacoteUId` differs from its default, so both lists stay aligned. A
        ' blank `ChavePacote` becomes SQL NULL, and the booleans become 0 or 1 (True gives 1).
        Dim SQL As String = $"
INSERT INTO DORVOLIX_EVENTOLOTE(
    UId,
    Data,
    TipoEventoUId,
    UnidadeGestora,
    SituacaoUId,
    Usuario,
    IdRetorno,
    ChavePacote,
    JSonPacoteEnviado,
    PacoteFinalizado
    {If(lote.SituacaoProcessamentoPacoteUId = Nothing, String.Empty, ", SituacaoProcessamentoPacoteUId")}
)
VALUES (
    '{uidString}',
    '{lote.Data:yyyy-MM-dd HH:mm:ss}',
    {CInt(lote.TipoEventoUId)},
    '{EscaparTexto(lote.UnidadeGestora)}',
    {CInt(lote.SituacaoUId)},
    {lote.Usuario},
    '{lote.IdRetorno}',
    {If(String.IsNullOrWhiteSpace(lote.ChavePacote), "NULL", $"'{EscaparTexto(lote.ChavePacote)}'")},
    {Convert.ToInt32(lote.JSonPacoteEnviado)},
    {Convert.ToInt32(lote.PacoteFinalizado)}
    {If(lote.SituacaoProcessamentoPacoteUId = Nothing, String.Empty, $",{Convert.ToInt32(CInt(lote.SituacaoProcessamentoPacoteUId))}")}
)"
        ' The row must exist before the JSON columns below can be reopened by UId and written.
        funExecutaSQLEx(SQL, 512, glbDatabaseEmpresaODBC)

        Dim p As DAORecordset

        Try
            Const JSON_ENVIO As String = "JSonEnvio"
            ' The payload is stored as bytes in the process's default encoding through a recordset
            ' edit, instead of being placed in the INSERT text.
            SQL = $"
SELECT 
    {JSON_ENVIO} 
FROM DORVOLIX_EVENTOLOTE 
WHERE UId = '{uidString}'"

            funCreateRecordsetEx(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenSnapShot, glbPlataforma, p)

            p.Edit()
            Call GravarBytes(Encoding.Default.GetBytes(lote.JsonEnvio), p(JSON_ENVIO))
            p.Update(1, False)
        Finally
            p.FecharRecordSet
        End Try

        ' `JSonRetorno` is written only when present, so otherwise the column stays NULL, which
        ' `CarregarLotes` reports as 'N'.
        If Not String.IsNullOrWhiteSpace(lote.JsonRetorno) Then
            Try
                Const JSON_RETORNO As String = "JSonRetorno"
                SQL = $"
SELECT 
    {JSON_RETORNO}
FROM DORVOLIX_EVENTOLOTE 
WHERE UId = '{uidString}'"

                funCreateRecordsetEx(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenSnapShot, glbPlataforma, p)

                p.Edit()
                Call GravarBytes(Encoding.Default.GetBytes(lote.JsonRetorno), p(JSON_RETORNO))
                p.Update(1, False)
            Finally
                p.FecharRecordSet
            End Try
        End If

        ' The IF NOT EXISTS guard keeps a repeated event in `lote.Eventos` from being linked
        ' twice.
        For Each evento In lote.Eventos
            SQL = $"
IF NOT EXISTS(SELECT DISTINCT 1 FROM DORVOLIX_EVENTOLOTEEVENTOS 
              WHERE LoteUid = '{loteUId}'
                AND EventoUid = '{evento.UId}')
INSERT INTO DORVOLIX_EVENTOLOTEEVENTOS(LoteUId, EventoUId)
VALUES ('{loteUId}', '{evento.UId}')
"
            funExecutaSQLEx(SQL, 512, glbDatabaseEmpresaODBC)

            ' Each event takes the batch's situation and is flagged as sent.
            ' `CodigoRegistroInformacao` is overwritten only when the batch carries a non-blank
            ' one; otherwise the stored value is kept.
            SQL = $"
UPDATE DORVOLIX_EVENTOS SET
    Hash = '{evento.Hash}',
    SituacaoUId = {CInt(lote.SituacaoUId)},
    JaEnviado = 1
    {If(String.IsNullOrWhiteSpace(lote.CodigoRegistroInformacao), String.Empty, $", CodigoRegistroInformacao = '{EscaparTexto(lote.CodigoRegistroInformacao)}'")}
WHERE UId = '{evento.UId}'
"
            funExecutaSQLEx(SQL, 512, glbDatabaseEmpresaODBC)
            ' The in-memory events are kept consistent with what was just written to the database.
            evento.SituacaoUId = lote.SituacaoUId
            evento.JaEnviado = True
        Next
    End Sub

    ''' <summary>
    ''' `envio` True reads `JSonEnvio` and False reads `JSonRetorno`; an unknown UId gives an empty
    ''' string.
    ''' </summary>
    Public Shared Function ObterJSon(loteUId As Guid, Optional envio As Boolean = True) As String
        Dim p As DAORecordset

        Dim JSON As String = If(envio, "JSonEnvio", "JSonRetorno")

        Dim SQL As String = $"
SELECT
    {JSON}
FROM DORVOLIX_EVENTOLOTE 
WHERE UId = '{loteUId}'"

        Try
            funConsultaSQLEx(SQL, 512, glbDatabaseEmpresaODBC, p)

            If Not p.EOF Then
                Return LerString(p(JSON))
            End If

            Return String.Empty
        Finally
            p.FecharRecordSet()
        End Try
    End Function

    ''' <summary>
    ''' Returns only the batches whose situation is `AguardandoProcessamento`. `UId` and `IdRetorno`
    ''' are read with `Guid.Parse`, so those columns must hold GUID text. The numeric columns must
    ''' hold integers, and `Usuario` is not loaded.
    ''' </summary>
    Friend Function ObterLotesPendentes() As List(Of Lote)
        Dim SQL As String = $"
SELECT
    UId,
    Data,
    TipoEventoUId,
    UnidadeGestora,
    SituacaoUId,
    IdRetorno,
    ChavePacote,
    JSonPacoteEnviado,
    PacoteFinalizado,
    SituacaoProcessamentoPacoteUId
FROM DORVOLIX_EVENTOLOTE
WHERE SituacaoUId = {CType(Situacao.AguardandoProcessamento, Integer)}"

        Dim p As DAORecordset
        Dim lotes As New List(Of Lote)

        Try
            funConsultaSQLEx(SQL, 512, glbDatabaseEmpresaODBC, p)

            While Not p.EOF
                lotes.Add(New Lote With {.UId = System.Guid.Parse(p!UId.Value.ToString),
                         .Data = CDate(p!Data.Value),
                         .TipoEventoUId = CType(CInt(p!TipoEventoUId.Value), TipoEvento),
                         .UnidadeGestora = p!UnidadeGestora.Value.ToString,
                         .SituacaoUId = CType(CInt(p!SituacaoUId.Value), Situacao),
                         .IdRetorno = System.Guid.Parse(p!IdRetorno.Value.ToString),
                         .ChavePacote = CType(p!ChavePacote.Value, String),
                         .JSonPacoteEnviado = Convert.ToBoolean(CInt(p!JSonPacoteEnviado.Value)),
                         .PacoteFinalizado = Convert.ToBoolean(CInt(p!PacoteFinalizado.Value)),
                         .SituacaoProcessamentoPacoteUId = CType(CInt(p!SituacaoProcessamentoPacoteUId.Value), Situacao)})
                p.MoveNext()
            End While
        Finally
            p.FecharRecordSet()
        End Try

        Return lotes
    End Function

    ''' <summary>
    ''' Lists every batch with no filter. The user's name comes from the USUARIO table in the
    ''' database named by the DATABASE parameter of `glbDataBaseODBC.Connect`. The LEFT JOIN keeps
    ''' batches that have no matching user. Here `JsonRetorno` holds only the 'S'/'N' flag, not the
    ''' payload.
    ''' </summary>
    Public Shared Function CarregarLotes() As List(Of Lote)
        Dim DATABASE_RM As String = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "")
        Dim SQL As String = $"
SELECT
    L.UId,
    L.Data,
    L.TipoEventoUId,
    L.UnidadeGestora,
    L.SituacaoUId,
    U.nmUsuario AS NomeUsuario,
    CASE WHEN L.JsonRetorno IS NULL
        THEN 'N'
        ELSE 'S'
    END AS JsonRetorno
FROM DORVOLIX_EVENTOLOTE L
    LEFT JOIN {DATABASE_RM}.dbo.USUARIO U ON cdUsuario = Usuario
"
        Dim p As DAORecordset
        Dim lotes As New List(Of Lote)

        Try
            funConsultaSQLEx(SQL, 512, glbDatabaseEmpresaODBC, p)

            While Not p.EOF
                lotes.Add(New Lote With {.UId = System.Guid.Parse(p!UId.Value.ToString),
                         .Data = CDate(p!Data.Value),
                         .TipoEventoUId = CType(CInt(p!TipoEventoUId.Value), TipoEvento),
                         .UnidadeGestora = p!UnidadeGestora.Value.ToString,
                         .SituacaoUId = CType(CInt(p!SituacaoUId.Value), Situacao),
                         .NomeUsuario = p!NomeUsuario.Value.ToString,
                         .JsonRetorno = p!JsonRetorno.Value.ToString})
                p.MoveNext()
            End While
        Finally
            p.FecharRecordSet()
        End Try

        Return lotes
    End Function

    ''' <summary>
    ''' Sets the batch situation, and `ChavePacote` only when one is given. It then stores `retorno`
    ''' as indented JSON. With no `chavePacote`, it also pushes the situation to every linked event.
    ''' For example, `chavePacote` "" with `statusCreated` True updates the events' situation and
    ''' code, while a non-blank `chavePacote` leaves the events untouched.
    ''' </summary>
    Public Shared Sub AtualizarRetornoLote(lote As Lote, statusRetorno As Situacao, retorno As Object, statusCreated As Boolean, codigoRegistroInformacao As String, Optional chavePacote As String = "")
        funExecutaSQLEx($"
UPDATE DORVOLIX_EVENTOLOTE SET
    SituacaoUId = {CInt(statusRetorno)}
    {If(String.IsNullOrWhiteSpace(chavePacote), String.Empty, $", ChavePacote = '{EscaparTexto(chavePacote)}'")}
WHERE UId = '{lote.UId}'
", 512, glbDatabaseEmpresaODBC)

        Dim p As DAORecordset

        Try
            Const JSON_RETORNO As String = "JSonRetorno"

            funCreateRecordsetEx($"
SELECT 
    {JSON_RETORNO}
FROM DORVOLIX_EVENTOLOTE 
WHERE UId = '{lote.UId}'", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenSnapShot, glbPlataforma, p)
            Dim strSerialize As String = String.Empty
            ' If `retorno` cannot be serialized, its `ToString` text is stored instead, so a value
            ' is still recorded.
            Try
                strSerialize = JsonConvert.SerializeObject(retorno, Formatting.Indented)
            Catch ex As Exception
                strSerialize = retorno.ToString()
            End Try

            p.Edit()
            Call GravarBytes(System.Text.Encoding.Default.GetBytes(strSerialize), p(JSON_RETORNO))
            p.Update(1, False)
        Finally
            p.FecharRecordSet()
        End Try

        ' The event code is added only when `statusCreated` is True; otherwise only the situation
        ' changes.
        If String.IsNullOrWhiteSpace(chavePacote) Then
            Dim txtAdicional As String = String.Empty
            If statusCreated Then
                txtAdicional = $"CodigoRegistroInformacao = '{EscaparTexto(codigoRegistroInformacao)}'"
            End If

            funExecutaSQLEx($"
UPDATE DORVOLIX_EVENTOS SET
	SituacaoUId = {CInt(statusRetorno)}
    {If(String.IsNullOrWhiteSpace(txtAdicional), String.Empty, $", {txtAdicional}")}
WHERE DORVOLIX_EVENTOS.UId IN (SELECT EventoUId 
                           FROM DORVOLIX_EVENTOLOTEEVENTOS
						   WHERE LoteUId = '{lote.UId}')", 512, glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' An event can belong to several batches, so ordering by `Data` descending with TOP 1 takes
    ''' the payload of its newest batch. No link gives an empty string.
    ''' </summary>
    Public Shared Function ObterJSonEvento(eventoUId As Guid, envio As Boolean) As String
        Dim p As DAORecordset

        Dim JSON As String = If(envio, "JSonEnvio", "JSonRetorno")

        Dim SQL As String = $"
SELECT TOP 1
    B.{JSON}
FROM DORVOLIX_EVENTOLOTEEVENTOS A
    INNER JOIN DORVOLIX_EVENTOLOTE B ON B.UId = A.LoteUId
WHERE A.EventoUId = '{eventoUId}'
ORDER BY B.Data DESC
"

        Try
            funConsultaSQLEx(SQL, 512, glbDatabaseEmpresaODBC, p)

            If Not p.EOF Then
                Return LerString(p(JSON))
            End If

            Return String.Empty
        Finally
            p.FecharRecordSet()
        End Try
    End Function

    ''' <summary>
    ''' Writes the package-send fields of an existing batch row, with the booleans stored as 0 or 1.
    ''' </summary>
    Public Shared Sub AtualizarEnvioDePacote(lote As Lote)
        funExecutaSQLEx($"
UPDATE DORVOLIX_EVENTOLOTE SET
    IdRetorno = '{lote.IdRetorno}',
    JSonPacoteEnviado = {Convert.ToInt32(lote.JSonPacoteEnviado)},
    PacoteFinalizado = {Convert.ToInt32(lote.PacoteFinalizado)}
WHERE UId = '{lote.UId}'
", 512, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Changes only the package-processing situation and leaves the main `SituacaoUId` as it is.
    ''' </summary>
    Public Shared Sub AtualizarSituacaoProcessamentoPacote(lote As Lote, statusRetorno As Situacao)
        funExecutaSQLEx($"
UPDATE DORVOLIX_EVENTOLOTE SET
    SituacaoProcessamentoPacoteUId = {CInt(statusRetorno)}
WHERE UId = '{lote.UId}'
", 512, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Nothing becomes an empty string and each single quote is doubled, so a'b becomes a''b inside
    ''' a quoted SQL literal.
    ''' </summary>
    Private Shared Function EscaparTexto(valor As String) As String
        Return If(valor, String.Empty).Replace("'", "''")
    End Function

End Class

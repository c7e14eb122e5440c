' Reads and writes bank records in the PPABANCO table through a DAO database handle passed into
' each call, so the class keeps no connection or other state between calls. The three read methods
' build a SELECT, run it with modSUSQL.supConsultaSQL and turn the current recordset row into a
' Banco through ConverterRecordSetEmViewModel, closing the recordset in Finally. Insert, update,
' delete and bulk deactivation build statement text and return the Boolean from
' modSUSQL.supExecutaSQL. The Ativo and Importado flags are stored as 'S' or 'N', so the read
' mapping and the write expressions must stay in step.
Option Explicit On

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio.Core
Imports VBLibrary
Imports SULibrary

Public Class BancoDAO : Implements IBancoDAO

    ''' <summary>
    ''' Only suppresses finalization; the instance holds no field or resource of its own to release.
    ''' </summary>
    Public Sub Dispose() Implements IBancoDAO.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Maps only the row at the recordset's current position and does not move the cursor, so
    ''' callers advance with MoveNext themselves. Every column name read here must exist in
    ''' PPABANCO, or the read of that field fails.
    ''' </summary>
    Private Function ConverterRecordSetEmViewModel(snpConsulta As VBLibrary.DAORecordset) As Banco

        Dim WBanco As New Banco

        WBanco.Id = snpConsulta("ID").Value

        WBanco.CodigoBacen = snpConsulta("cdBanco").Value
        WBanco.NomeReduzido = snpConsulta("nmBanco").Value
        WBanco.NomeCompleto = snpConsulta("NM_COMPLETO").Value
        ' Only an exact "S" gives True; "N", a lowercase "s" or any other value gives False.
        WBanco.Ativo = IIf((snpConsulta("Ativo").Value = "S"), True, False)
        WBanco.nmArquivoRemessa = snpConsulta("nmArquivoRemessa").Value
        WBanco.nmArquivoRetorno = snpConsulta("nmArquivoRetorno").Value
        WBanco.nrBytesRegistro = snpConsulta("nrBytesRegistro").Value
        WBanco.cdConvenioEmpBanco = snpConsulta("cdConvenioEmpBanco").Value
        WBanco.nrBytesDvCtaCorrente = snpConsulta("nrBytesDvCtaCorrente").Value
        WBanco.idTipoDigito = snpConsulta("idTipoDigito").Value
        WBanco.idRemeteVlrOutrosBancos = snpConsulta("idRemeteVlrOutrosBancos").Value
        WBanco.nrSequenciaArquivo = snpConsulta("nrSequenciaArquivo").Value
        WBanco.nmDiretorioArquivoRetorno = snpConsulta("nmDiretorioArquivoRetorno").Value
        WBanco.nrDiasUteisLancto = snpConsulta("nrDiasUteisLancto").Value
        WBanco.nrTamanhoContaCorrente = snpConsulta("nrTamanhoContaCorrente").Value

        ' Same rule as Ativo; Adicionar and Atualizar write back "S" for True and "N" for False,
        ' so a round trip keeps the value.
        WBanco.Importado = IIf((snpConsulta("IMPORTADO").Value = "S"), True, False)

        With WBanco
            ' Cnpj is assigned only when the column text is non-blank after trimming, so a value
            ' of "   " leaves the Banco's default Cnpj in place.
            If snpConsulta("CNPJ").Value.ToString.Trim.Length > 0 Then .Cnpj = New Cnpj(CStr(snpConsulta("CNPJ").Value))
        End With

        Return WBanco

    End Function

    ''' --------------------------------------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Método que consulta na base de dados a lista de bancos
    ''' </summary>
    ''' <remarks>
    ''' 29/03/2018 - Adicionado o atributo Importado
    ''' </remarks>
    ''' --------------------------------------------------------------------------------------------------------------------------------------------
    Public Function ObterTodos(parSomenteCadastrosAtivos As Boolean, parDataBasePA As VBLibrary.DAODatabase) As ICollection(Of Banco) Implements IBancoDAO.ObterTodos

        Dim SqlStr As String
        Dim srsConsulta As DAORecordset = Nothing

        Dim lWBancos As New List(Of Banco)

        ' Without the filter every row is returned, and there is no ORDER BY, so the order is
        ' whatever the database yields.
        SqlStr = "SELECT * FROM PPABANCO"

        If parSomenteCadastrosAtivos Then SqlStr = SqlStr & " WHERE ATIVO = 'S'"

        Try

            ' A failed query is passed to TratamentoExcecoes with a fixed message. An exception
            ' raised anywhere in the Try goes to the same handler through the Catch below.
            If Not modSUSQL.supConsultaSQL(SqlStr, 512, parDataBasePA, srsConsulta) Then TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível obter a lista de bancos.")

            ' Each pass maps the current row and then calls MoveNext; without MoveNext, EOF would
            ' never be reached and the first row would be added forever.
            Do While Not srsConsulta.EOF
                lWBancos.Add(ConverterRecordSetEmViewModel(srsConsulta))
                srsConsulta.MoveNext()
            Loop

        Catch mmException As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(mmException)

        Finally
            srsConsulta.Close()

        End Try

        ' Holds one Banco per row read, and is empty when no row matched the filter.
        Return lWBancos

    End Function

    ''' <summary>
    ''' Returns the Banco for the given ID, or Nothing when no row matches. The Return inside Try
    ''' still runs Finally, so the recordset is closed before the value leaves the method.
    ''' </summary>
    Public Function ObterPorId(parId As Integer, parDataBasePA As VBLibrary.DAODatabase) As Banco Implements IBancoDAO.ObterPorId

        Dim SqlStr As String
        Dim srsConsulta As DAORecordset = Nothing

        SqlStr = "SELECT * FROM PPABANCO"
        ' parId is an Integer and is appended as digits, e.g. 42 gives "SELECT * FROM PPABANCO
        ' WHERE ID = 42".
        SqlStr = SqlStr & " WHERE ID = " & parId

        Try

            If Not modSUSQL.supConsultaSQL(SqlStr, 512, parDataBasePA, srsConsulta) Then TratamentoExcecoes.sugRepassaMensagemExcecao("O cadastro de banco não foi encontrado.")

            If Not srsConsulta.EOF Then
                Return ConverterRecordSetEmViewModel(srsConsulta)
            End If

        Catch mmException As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(mmException)

        Finally
            srsConsulta.Close()

        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Works like ObterPorId but matches the cdBanco column, which is read into CodigoBacen. If
    ''' several rows share a code, only the first row the recordset yields is returned.
    ''' </summary>
    Public Function ObterPorCodigo(parCdBanco As Integer, parDataBasePA As VBLibrary.DAODatabase) As Banco Implements IBancoDAO.ObterPorCodigo

        Dim SqlStr As String
        Dim srsConsulta As DAORecordset = Nothing

        SqlStr = "SELECT * FROM PPABANCO"
        SqlStr = SqlStr & " WHERE CDBANCO = " & parCdBanco

        Try

            If Not modSUSQL.supConsultaSQL(SqlStr, 512, parDataBasePA, srsConsulta) Then TratamentoExcecoes.sugRepassaMensagemExcecao("O cadastro de banco não foi encontrado.")

            If Not srsConsulta.EOF Then
                Return ConverterRecordSetEmViewModel(srsConsulta)
            End If

        Catch mmException As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(mmException)

        Finally
            srsConsulta.Close()

        End Try

        Return Nothing

    End Function

    ''' --------------------------------------------------------------------------------------------------------------------------------------------
    ''' <remarks>
    ''' 29/03/2018 - Adicionado o atributo Importado
    ''' </remarks>
    ''' --------------------------------------------------------------------------------------------------------------------------------------------
    Public Function Adicionar(parBanco As Banco, parDataBasePA As VBLibrary.DAODatabase) As Boolean Implements IBancoDAO.Adicionar

        Dim SqlStr As String = ""

        ' The column list and the VALUES list are matched by position: IMPORTADO is the 17th entry
        ' in both. A new column must be added at the same position in each list. ID is not written
        ' here.
        SqlStr = "INSERT INTO PPABANCO"
        SqlStr = SqlStr & "("
        SqlStr = SqlStr & "   cdBanco"
        SqlStr = SqlStr & " , nmBanco"
        SqlStr = SqlStr & " , NM_COMPLETO"
        SqlStr = SqlStr & " , CNPJ"
        SqlStr = SqlStr & " , ATIVO"
        SqlStr = SqlStr & " , nmArquivoRemessa"
        SqlStr = SqlStr & " , nmArquivoRetorno"
        SqlStr = SqlStr & " , nrBytesRegistro"
        SqlStr = SqlStr & " , cdConvenioEmpBanco"
        SqlStr = SqlStr & " , nrBytesDvCtaCorrente"
        SqlStr = SqlStr & " , idTipoDigito"
        SqlStr = SqlStr & " , idRemeteVlrOutrosBancos"
        SqlStr = SqlStr & " , nrSequenciaArquivo"
        SqlStr = SqlStr & " , nmDiretorioArquivoRetorno"
        SqlStr = SqlStr & " , nrDiasUteisLancto"
        SqlStr = SqlStr & " , nrTamanhoContaCorrente"

        SqlStr = SqlStr & " , IMPORTADO"

        SqlStr = SqlStr & ")"
        SqlStr = SqlStr & " VALUES "
        SqlStr = SqlStr & "("
        ' Numeric properties are appended as bare text. Text properties go through
        ' FormatacaoStrings helpers, and the two name fields use the Apostrofo variant.
        SqlStr = SqlStr & "   " & parBanco.CodigoBacen
        SqlStr = SqlStr & " , " & FormatacaoStrings.fugAjustaConsultaSQLComStringApostrofo(parBanco.NomeReduzido)
        SqlStr = SqlStr & " , " & FormatacaoStrings.fugAjustaConsultaSQLComStringApostrofo(parBanco.NomeCompleto)
        ' Reads parBanco.Cnpj.Numero, so the Banco must have its Cnpj set before the call. On
        ' read, a blank CNPJ column leaves Cnpj unassigned.
        SqlStr = SqlStr & " , " & FormatacaoStrings.fugAjustaConsultaSQLComString(parBanco.Cnpj.Numero)
        ' Writes "S" for True and "N" otherwise, which is the inverse of the read mapping in
        ' ConverterRecordSetEmViewModel.
        SqlStr = SqlStr & " , " & FormatacaoStrings.fugAjustaConsultaSQLComString(IIf((parBanco.Ativo = True), "S", "N"))
        SqlStr = SqlStr & " , " & FormatacaoStrings.fugAjustaConsultaSQLComString(parBanco.nmArquivoRemessa)
        SqlStr = SqlStr & " , " & FormatacaoStrings.fugAjustaConsultaSQLComString(parBanco.nmArquivoRetorno)
        SqlStr = SqlStr & " , " & parBanco.nrBytesRegistro
        SqlStr = SqlStr & " , " & parBanco.cdConvenioEmpBanco
        SqlStr = SqlStr & " , " & parBanco.nrBytesDvCtaCorrente
        SqlStr = SqlStr & " , " & FormatacaoStrings.fugAjustaConsultaSQLComString(parBanco.idTipoDigito)
        SqlStr = SqlStr & " , " & FormatacaoStrings.fugAjustaConsultaSQLComString(parBanco.idRemeteVlrOutrosBancos)
        SqlStr = SqlStr & " , " & parBanco.nrSequenciaArquivo
        SqlStr = SqlStr & " , " & FormatacaoStrings.fugAjustaConsultaSQLComString(parBanco.nmDiretorioArquivoRetorno)
        SqlStr = SqlStr & " , " & parBanco.nrDiasUteisLancto
        SqlStr = SqlStr & " , " & parBanco.nrTamanhoContaCorrente

        SqlStr = SqlStr & " , " & FormatacaoStrings.fugAjustaConsultaSQLComString(IIf((parBanco.Importado = True), "S", "N"))

        SqlStr = SqlStr & ")"

        ' Returns the Boolean from supExecutaSQL directly. Unlike the read methods, this method
        ' has no Try/Catch of its own.
        Return modSUSQL.supExecutaSQL(SqlStr, 512, parDataBasePA)

    End Function

    ''' <summary>
    ''' Overwrites every mapped column, cdBanco included, in the row whose ID equals parBanco.Id; ID
    ''' itself is never changed. The same Cnpj precondition as Adicionar applies.
    ''' </summary>
    Public Function Atualizar(parBanco As Banco, parDataBasePA As VBLibrary.DAODatabase) As Boolean Implements IBancoDAO.Atualizar

        Dim SqlStr As String = ""

        SqlStr = "UPDATE PPABANCO"
        SqlStr = SqlStr & "  SET cdBanco = " & parBanco.CodigoBacen
        SqlStr = SqlStr & "    , nmBanco = " & FormatacaoStrings.fugAjustaConsultaSQLComStringApostrofo(parBanco.NomeReduzido)
        SqlStr = SqlStr & "    , NM_COMPLETO = " & FormatacaoStrings.fugAjustaConsultaSQLComStringApostrofo(parBanco.NomeCompleto)
        SqlStr = SqlStr & "    , CNPJ = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parBanco.Cnpj.Numero)
        SqlStr = SqlStr & "    , ATIVO = " & FormatacaoStrings.fugAjustaConsultaSQLComString(IIf((parBanco.Ativo = True), "S", "N"))
        SqlStr = SqlStr & "    , nmArquivoRemessa = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parBanco.nmArquivoRemessa)
        SqlStr = SqlStr & "    , nmArquivoRetorno = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parBanco.nmArquivoRetorno)
        SqlStr = SqlStr & "    , nrBytesRegistro = " & parBanco.nrBytesRegistro
        SqlStr = SqlStr & "    , cdConvenioEmpBanco = " & parBanco.cdConvenioEmpBanco
        SqlStr = SqlStr & "    , nrBytesDvCtaCorrente = " & parBanco.nrBytesDvCtaCorrente
        SqlStr = SqlStr & "    , idTipoDigito = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parBanco.idTipoDigito)
        SqlStr = SqlStr & "    , idRemeteVlrOutrosBancos = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parBanco.idRemeteVlrOutrosBancos)
        SqlStr = SqlStr & "    , nrSequenciaArquivo = " & parBanco.nrSequenciaArquivo
        SqlStr = SqlStr & "    , nmDiretorioArquivoRetorno = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parBanco.nmDiretorioArquivoRetorno)
        SqlStr = SqlStr & "    , nrDiasUteisLancto = " & parBanco.nrDiasUteisLancto
        SqlStr = SqlStr & "    , nrTamanhoContaCorrente = " & parBanco.nrTamanhoContaCorrente

        SqlStr = SqlStr & "    , IMPORTADO = " & FormatacaoStrings.fugAjustaConsultaSQLComString(IIf((parBanco.Importado = True), "S", "N"))

        ' This WHERE is the only thing that limits the update to one row; without it, every bank
        ' would receive these values.
        SqlStr = SqlStr & " WHERE ID = " & parBanco.Id

        Return modSUSQL.supExecutaSQL(SqlStr, 512, parDataBasePA)

    End Function

    ''' <summary>
    ''' Deletes by ID without looking at PPAAGENCIA. VerificarSePossuiRelacionamentoAgencia is a
    ''' separate check that the caller runs first.
    ''' </summary>
    Public Function Excluir(parIdBanco As Integer, parDataBasePA As VBLibrary.DAODatabase) As Boolean Implements IBancoDAO.Excluir
        Dim SqlStr As String

        SqlStr = "DELETE FROM PPABANCO"
        SqlStr = SqlStr & " WHERE ID = " & parIdBanco

        Return modSUSQL.supExecutaSQL(SqlStr, 512, parDataBasePA)

    End Function

    Public Function DesativarTodosCadastros(parDataBasePA As VBLibrary.DAODatabase) As Boolean Implements IBancoDAO.DesativarTodosCadastros

        ' No WHERE clause, so every row gets ATIVO = 'N'. After this call, ObterTodos(True)
        ' returns an empty list until rows are set active again.
        Return modSUSQL.supExecutaSQL("UPDATE PPABANCO SET ATIVO = 'N'", 512, parDataBasePA)

    End Function

    ''' <summary>
    ''' Only builds the query text and does not touch the database. The aliases CodigoBacen,
    ''' NomeReduzido and NomeCompleto match the Banco property names, and the rows are sorted by
    ''' short name.
    ''' </summary>
    Public Function ObterSQLConsulta(parSomenteCadastrosAtivos As Boolean) As String Implements IBancoDAO.ObterSQLConsulta
        Dim SqlStr As String

        SqlStr = "SELECT B.ID, B.cdBanco AS CodigoBacen, B.nmBanco AS NomeReduzido, NM_COMPLETO AS NomeCompleto, ATIVO "
        SqlStr = SqlStr & " FROM PPABanco B"

        If parSomenteCadastrosAtivos Then SqlStr = SqlStr & " WHERE ATIVO = 'S'"

        SqlStr = SqlStr & " ORDER BY B.nmBanco"

        Return SqlStr
    End Function

    Public Function VerificarSePossuiRelacionamentoAgencia(parId As Integer, parDataBasePA As VBLibrary.DAODatabase) As Boolean Implements IBancoDAO.VerificarSePossuiRelacionamentoAgencia
        Dim snpConsulta As DAORecordset = Nothing
        Dim possuiRelacionamentoAgencia As Boolean = False

        ' True when at least one PPAAGENCIA row references the bank ID. When supConsultaSQL
        ' returns False, the result stays False.
        If modSUSQL.supConsultaSQL("SELECT PPAAGENCIA.ID_PPABANCO FROM PPAAGENCIA WHERE PPAAGENCIA.ID_PPABANCO = " & parId, 512, parDataBasePA, snpConsulta) Then
            possuiRelacionamentoAgencia = snpConsulta.RecordCount > 0
        End If

        snpConsulta.Close()

        Return possuiRelacionamentoAgencia

    End Function

End Class

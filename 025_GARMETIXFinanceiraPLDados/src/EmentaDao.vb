' Reads and writes rows of EMENTA_FUNDAMENTO_LEGAL by building SQL text with interpolated values
' and passing it, with a DAODatabase, to the supConsultaSQL, supExecutaSQL and supExisteSQL
' helpers. Single-row reads all go through RelatorioMapToModel, which turns the first recordset
' row into an Ementa or Nothing. The two modal methods fill shared global fields such as
' glbConnect, glbCampo and glbNomeColunas, then call supConsultaTabela2. Afterwards they read
' glbItemSelect and, when it holds a code, reload the full row through ObterEmentaPorCodigo before
' clearing it. Rows are addressed by two keys: ID in ObterPorId and Atualizar, and CD_EMENTA in
' ExisteEmenta, ObterEmentaPorCodigo and the modals.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary

Public Class EmentaDao : Implements IEmentaDao

    ''' <summary>
    ''' The disposing branch is empty because the class declares no fields, so there is nothing to
    ''' release; Dispose() still routes here so a subclass can override it.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If (disposing) Then
        End If
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Tests by CD_EMENTA, not by ID, and returns the supExisteSQL result unchanged.
    ''' </summary>
    Public Function ExisteEmenta(cdEmenta As Integer, db As DAODatabase) As Boolean Implements IEmentaDao.ExisteEmenta
        Dim strSQL As New AutoStringBuilder
        strSQL &= "SELECT CD_EMENTA FROM EMENTA_FUNDAMENTO_LEGAL"
        strSQL &= $" WHERE CD_EMENTA = {cdEmenta}"
        Return supExisteSQL(strSQL.ToString, 512, db)
    End Function

    ''' <summary>
    ''' Looks up by primary ID and returns Nothing when no row matches, because RelatorioMapToModel
    ''' yields Nothing for an empty recordset.
    ''' </summary>
    Public Function ObterPorId(id As Integer, db As VBLibrary.DAODatabase) As Ementa Implements IEmentaDao.ObterPorId
        Dim rs As DAORecordset = Nothing
        Dim sql As String = New AutoStringBuilder() _
                        & "SELECT ID, " _
                        & "CD_EMENTA, " _
                        & "DESCRICAO, " _
                        & "DT_INICIO_VIGENCIA, " _
                        & "DT_FINAL_VIGENCIA, " _
                        & "ESTADO " _
                        & "FROM EMENTA_FUNDAMENTO_LEGAL " _
                        & $"WHERE ID = {id}"

        supConsultaSQL(sql, 512, db, rs)

        Return RelatorioMapToModel(rs)
    End Function

    ''' <summary>
    ''' ID is taken from obj.Id and not left to the database, so the caller must supply a unique
    ''' one. CdEmenta is cast to Integer, and the text and date fields pass through the
    ''' fugAjustaConsultaSQLCom extensions before they are placed in the statement.
    ''' </summary>
    Public Function Adicionar(obj As Ementa, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IEmentaDao.Adicionar
        Dim sql As String = " INSERT INTO EMENTA_FUNDAMENTO_LEGAL " _
                    & " (" _
                    & "     ID" _
                    & "   , CD_EMENTA" _
                    & "   , DESCRICAO" _
                    & "   , DT_INICIO_VIGENCIA" _
                    & "   , DT_FINAL_VIGENCIA" _
                    & "   , ESTADO" _
                    & " )" _
                    & "  VALUES " _
                    & " (" _
                    & $"     {obj.Id}" _
                    & $"   , {CType(obj.CdEmenta, Integer)}" _
                    & $"   , {obj.Descricao.fugAjustaConsultaSQLComString()}" _
                    & $"   , {obj.DtInicioVigencia.fugAjustaConsultaSQLComData()}" _
                    & $"   , {obj.DtFinalVigencia.fugAjustaConsultaSQLComData()}" _
                    & $"   , {obj.Estado.fugAjustaConsultaSQLComString()}" _
                    & " )"

        Return supExecutaSQL(sql, 512, parDataBasePPA)
    End Function

    Public Function Atualizar(obj As Ementa, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IEmentaDao.Atualizar

        ' Rewrites every column except ID and selects the row by obj.Id, so stored values are
        ' replaced with whatever the object currently holds.
        Dim sql As String = "UPDATE EMENTA_FUNDAMENTO_LEGAL" _
                & "  SET" _
                & $"   CD_EMENTA = {CType(obj.CdEmenta, Integer)}" _
                & $" , DESCRICAO = {obj.Descricao.fugAjustaConsultaSQLComString()}" _
                & $" , DT_INICIO_VIGENCIA = {obj.DtInicioVigencia.fugAjustaConsultaSQLComData()}" _
                & $" , DT_FINAL_VIGENCIA = {obj.DtFinalVigencia.fugAjustaConsultaSQLComData()}" _
                & $" , ESTADO = {obj.Estado.fugAjustaConsultaSQLComString()}" _
                & $" WHERE ID = {obj.Id}"

        Return supExecutaSQL(sql, 512, parDataBasePPA)
    End Function

    ''' <summary>
    ''' When several rows share a code, only the first row returned is mapped, and with no ORDER BY
    ''' the database decides which row comes first.
    ''' </summary>
    Public Function ObterEmentaPorCodigo(cdEmenta As Integer, db As VBLibrary.DAODatabase) As Ementa Implements IEmentaDao.ObterEmentaPorCodigo
        Dim rs As VBLibrary.DAORecordset = Nothing
        Dim sql = New AutoStringBuilder() _
                        & "SELECT ID, " _
                        & " CD_EMENTA, " _
                        & " DESCRICAO, " _
                        & " DT_INICIO_VIGENCIA, " _
                        & " DT_FINAL_VIGENCIA, " _
                        & " ESTADO " _
                        & " FROM EMENTA_FUNDAMENTO_LEGAL " _
                        & $" WHERE CD_EMENTA = {cdEmenta}"

        supConsultaSQL(sql.ToString, 512, db, rs)

        Return RelatorioMapToModel(rs)
    End Function

    ''' <summary>
    ''' Reads only the current (first) row and ignores any others. Returns Nothing for a Nothing or
    ''' empty recordset, and closes the recordset whenever it is not Nothing, so callers must not
    ''' reuse it.
    ''' </summary>
    Private Function RelatorioMapToModel(recordSet As DAORecordset) As Ementa
        ' Declared As Object, so the Ementa constructor arguments and the Id assignment are bound
        ' late and converted at run time; the value is converted to Ementa on return.
        Dim objeto As Object = Nothing

        If (Not recordSet Is Nothing) Then
            If (Not recordSet.EOF) Then
                objeto = New Ementa(recordSet("CD_EMENTA").Value, recordSet("DESCRICAO").Value, recordSet("DT_INICIO_VIGENCIA").Value, recordSet("DT_FINAL_VIGENCIA").Value, recordSet("ESTADO").Value)


                ' ID is not a constructor argument, so it is assigned after construction.
                objeto.Id = recordSet("ID").Value

            End If

            recordSet.Close()
        End If

        Return objeto
    End Function
    Public Function ObterModalEmenta(ufPrefeitura As String, anoExercicio As Integer, dataMovimento As Date, sicom As enuSICOM, db As DAODatabase) As Ementa Implements IEmentaDao.ObterModalEmenta
        'Configuração
        glbConnect = db.Connect
        ' These globals are shared state: every modal call overwrites them, and they are all set
        ' before supConsultaTabela2 is invoked.
        glbNomeDatabase = ""
        glbTituloConsulta = "Ementa"
        glbCampo = "@CD_EMENTA DESCRICAO"
        glbRetorno = "CD_EMENTA"
        glbNomeTabela = "EMENTA_FUNDAMENTO_LEGAL"

        Dim strSQL As New AutoStringBuilder
        strSQL &= "SELECT DISTINCT CD_EMENTA, DESCRICAO FROM EMENTA_FUNDAMENTO_LEGAL "
        ' The excluded codes depend on the state. Example: uf "MG", year 2022 and Mensal fall to
        ' Case Else and give NOT IN (0,18) AND NOT IN (99) AND NOT IN (21,22). The same inputs
        ' with a non-Mensal sicom give only NOT IN (0,18), because the MG rule sits inside the
        ' Mensal test.
        Select Case ufPrefeitura
            Case "ES" : strSQL &= " WHERE CD_EMENTA NOT IN (0,9,10) "
            Case "SC" : strSQL &= " WHERE CD_EMENTA NOT IN (0,99) "
            Case "PR" : strSQL &= " WHERE CD_EMENTA NOT IN (0) "
            Case "RJ" : strSQL &= " WHERE CD_EMENTA NOT IN (0,18,99)"
            Case "PE" : strSQL &= " WHERE CD_EMENTA NOT IN (0,18,21)"
            Case "RS" : strSQL &= " WHERE CD_EMENTA NOT IN (0) "
            Case Else : strSQL &= " WHERE CD_EMENTA NOT IN (0,18)"
                If (sicom = enuSICOM.Mensal) Then
                    strSQL &= " AND CD_EMENTA NOT IN (99)"

                    If (ufPrefeitura = "MG" AndAlso anoExercicio >= 2021) Then
                        strSQL &= " AND CD_EMENTA NOT IN (21,22)"
                    End If

                End If
        End Select

        strSQL &= " ORDER BY CD_EMENTA "

        'Definição das colunas
        glbNomeColunas = "[Código] [Descrição]"
        glbTamanhoColunas = "7 55"
        'Chamada da Modal
        supConsultaTabela2(String.Empty, strSQL.ToString, 0, Nothing)

        Dim ementaSelecionada As Ementa = Nothing
        ' glbItemSelect holds the chosen CD_EMENTA as text. It is converted to Integer for
        ' ObterEmentaPorCodigo and then reset, so a later call does not pick up a stale selection.
        ' An empty value means nothing was chosen, and Nothing is returned.
        If (glbItemSelect <> "") Then
            ementaSelecionada = ObterEmentaPorCodigo(glbItemSelect, db)
            glbItemSelect = VB6VariantMethods.Null6
        End If

        Return ementaSelecionada
    End Function

    Public Function ObterModalEmentaFundamentoLegal(nrFundamentoLegal As String, tipoFundamento As Int16, anoExercicio As Integer, db As DAODatabase) As Ementa Implements IEmentaDao.ObterModalEmentaFundamentoLegal
        'Configuração
        glbConnect = db.Connect
        glbNomeDatabase = ""
        glbTituloConsulta = "Ementa"
        glbCampo = "@CD_EMENTA DESCRICAO"
        glbRetorno = "CD_EMENTA"
        glbNomeTabela = "EMENTA_FUNDAMENTO_LEGAL"

        Dim strSQL As New AutoStringBuilder
        ' Lists only ementas linked to the given fundamento number and type. Single quotes in
        ' nrFundamentoLegal are doubled, and a Nothing number becomes an empty literal through the
        ' ?. operator.
        strSQL = $" SELECT E.CD_EMENTA, E.DESCRICAO
                FROM FUNDAMENTO_LEGAL F
                INNER JOIN EMENTA_FUNDAMENTO_LEGAL E ON F.ID_EMENTA_FUNDAMENTO_LEGAL=E.ID
                WHERE F.NR_FUNDAMENTO_LEGAL = '{nrFundamentoLegal?.Replace("'", "''")}' 
                  AND F.TIPO                = {tipoFundamento} "
        ' When anoExercicio is above 0, the year must fall within the vigência years, and an open
        ' end date is coalesced to '9999'. Example: 2023 with a vigência starting in 2020 and no
        ' end gives 2023 BETWEEN 2020 AND 9999, so the row is kept. A zero or negative year adds
        ' no filter.
        strSQL &= $"{IIf(anoExercicio > 0, $" AND ({anoExercicio} BETWEEN YEAR(F.DT_INICIO_VIGENCIA) AND YEAR(COALESCE(F.DT_TERMINO_VIGENCIA,'9999')) )", "")}"
        strSQL &= " ORDER BY CD_EMENTA "

        'Definição das colunas
        glbNomeColunas = "[Código] [Descrição]"
        glbTamanhoColunas = "7 55"
        'Chamada da Modal
        supConsultaTabela2(String.Empty, strSQL.ToString, 0, Nothing)

        Dim ementaSelecionada As Ementa = Nothing
        ' Selection is handled as in ObterModalEmenta: the full row is reloaded from
        ' EMENTA_FUNDAMENTO_LEGAL by code, not taken from the join.
        If (glbItemSelect <> "") Then
            ementaSelecionada = ObterEmentaPorCodigo(glbItemSelect, db)
            glbItemSelect = VB6VariantMethods.Null6
        End If

        Return ementaSelecionada
    End Function
End Class

' Records and reads the history of transmission events for one LicitaCon remessa, one row of
' LICITACON_HISTORICO_TRANSMISSAO_REMESSA per event. A record built from an event code and a
' functionality code resolves both through clsEventoFuncionalidade and clsFuncionalidade and
' stamps the current date and time. Gravar and Excluir on the record insert one row or delete
' every row of a remessa. The nested list class gathers records added in memory with ID 0 or
' loaded from the database, keeps them newest first, and on its own Gravar inserts the first
' record that still has ID 0. Every database method reports errors through supTrataErro and rolls
' back first when glbInTransacao is set.
Option Strict Off
Option Explicit On

Imports [AS].Comum
Imports System.Text
Imports SULibrary
Imports VBLibrary
Imports System.Linq

Public Class clsLicitaconHistoricoTransmissaoRemessaDAO

#Region " Propriedades "

    ''' <summary>
    ''' Backing fields of one history row; ID stays 0 until the row comes from the database, and the
    ''' list class uses that 0 to find records not yet inserted.
    ''' </summary>
    Private glfID As Integer
    Private glfIDLicitaConRemessa As Integer
    Private glfIDEventoFuncionalidade As Integer
    Private glfCodigoEventoFuncionalidade As Integer
    Private glfDescricaoEventoFuncionalidade As String
    Private glfIDFuncionalidade As Integer
    Private glfCodigoFuncionalidade As Integer
    Private glfDescricaoFuncionalidade As String
    Private glfIDUsuario As Integer
    Private glfNomeUsuario As String
    Private glfData As Date
    ''' <summary>
    ''' Time of day kept as text in hh:mm:ss form, so sorting in memory compares strings rather than
    ''' times.
    ''' </summary>
    Private glfHora As String
    ''' <summary>
    ''' Written as-is to FL_TRANSMITIDO_TCE as a number.
    ''' </summary>
    Private glfTransmitidoTCE As Short
    ''' <summary>
    ''' Free text for the event; Gravar calls ToString on it, so it must not be Nothing when saving.
    ''' </summary>
    Private glfDescricaoHistorico As String

    Public Property DescricaoHistorico() As String
        Get
            DescricaoHistorico = glfDescricaoHistorico
        End Get
        Set(ByVal Value As String)
            glfDescricaoHistorico = Value
        End Set
    End Property

    Public Property TransmitidoTCE() As Short
        Get
            TransmitidoTCE = glfTransmitidoTCE
        End Get
        Set(ByVal Value As Short)
            glfTransmitidoTCE = Value
        End Set
    End Property

    Public Property Hora() As String
        Get
            Hora = glfHora
        End Get
        Set(ByVal Value As String)
            glfHora = Value
        End Set
    End Property

    Public Property Data() As Date
        Get
            Data = glfData
        End Get
        Set(ByVal Value As Date)
            glfData = Value
        End Set
    End Property

    Public Property NomeUsuario() As String
        Get
            NomeUsuario = glfNomeUsuario
        End Get
        Set(ByVal Value As String)
            glfNomeUsuario = Value
        End Set
    End Property

    Public Property IDUsuario() As Integer
        Get
            IDUsuario = glfIDUsuario
        End Get
        Set(ByVal Value As Integer)
            glfIDUsuario = Value
        End Set
    End Property

    Public Property DescricaoFuncionalidade() As String
        Get
            DescricaoFuncionalidade = glfDescricaoFuncionalidade
        End Get
        Set(ByVal Value As String)
            glfDescricaoFuncionalidade = Value
        End Set
    End Property

    Public Property CodigoFuncionalidade() As Integer
        Get
            CodigoFuncionalidade = glfCodigoFuncionalidade
        End Get
        Set(ByVal Value As Integer)
            glfCodigoFuncionalidade = Value
        End Set
    End Property

    Public Property IDFuncionalidade() As Integer
        Get
            IDFuncionalidade = glfIDFuncionalidade
        End Get
        Set(ByVal Value As Integer)
            glfIDFuncionalidade = Value
        End Set
    End Property

    Public Property DescricaoEventoFuncionalidade() As String
        Get
            DescricaoEventoFuncionalidade = glfDescricaoEventoFuncionalidade
        End Get
        Set(ByVal Value As String)
            glfDescricaoEventoFuncionalidade = Value
        End Set
    End Property

    Public Property CodigoEventoFuncionalidade() As Integer
        Get
            CodigoEventoFuncionalidade = glfCodigoEventoFuncionalidade
        End Get
        Set(ByVal Value As Integer)
            glfCodigoEventoFuncionalidade = Value
        End Set
    End Property

    Public Property IDEventoFuncionalidade() As Integer
        Get
            IDEventoFuncionalidade = glfIDEventoFuncionalidade
        End Get
        Set(ByVal Value As Integer)
            glfIDEventoFuncionalidade = Value
        End Set
    End Property

    Public Property IDLicitaConRemessa() As Integer
        Get
            IDLicitaConRemessa = glfIDLicitaConRemessa
        End Get
        Set(ByVal Value As Integer)
            glfIDLicitaConRemessa = Value
        End Set
    End Property

    Public Property ID() As Integer
        Get
            ID = glfID
        End Get
        Set(ByVal Value As Integer)
            glfID = Value
        End Set
    End Property

#End Region

#Region " Construtores "

    ''' <summary>
    ''' Full constructor that copies every value without lookups; private, so only this class and
    ''' its nested list class use it, for rows read from the database and for entries added to the
    ''' list with ID 0.
    ''' </summary>
    Private Sub New(ByVal pID As Integer, _
                    ByVal pIDLicitaConRemessa As Integer, _
                    ByVal pIDEventoFuncionalidade As Integer, _
                    ByVal pCodigoEventoFuncionalidade As Integer, _
                    ByVal pDescricaoEventoFuncionalidade As String, _
                    ByVal pIDFuncionalidade As Integer, _
                    ByVal pCodigoFuncionalidade As Integer, _
                    ByVal pDescricaoFuncionalidade As String, _
                    ByVal pIDUsuario As Integer, _
                    ByVal pNomeUsuario As String, _
                    ByVal pData As Date, _
                    ByVal pHora As String, _
                    ByVal pTransmitidoTCE As Short, _
                    ByVal pDescricaoHistorico As String)
        glfID = pID
        glfIDLicitaConRemessa = pIDLicitaConRemessa
        glfIDEventoFuncionalidade = pIDEventoFuncionalidade
        glfCodigoEventoFuncionalidade = pCodigoEventoFuncionalidade
        glfDescricaoEventoFuncionalidade = pDescricaoEventoFuncionalidade
        glfIDFuncionalidade = pIDFuncionalidade
        glfCodigoFuncionalidade = pCodigoFuncionalidade
        glfDescricaoFuncionalidade = pDescricaoFuncionalidade
        glfIDUsuario = pIDUsuario
        glfNomeUsuario = pNomeUsuario
        glfData = pData
        glfHora = pHora
        glfTransmitidoTCE = pTransmitidoTCE
        glfDescricaoHistorico = pDescricaoHistorico
    End Sub

    ''' <summary>
    ''' Builds a new, unsaved record from codes: the event and functionality codes are turned into
    ''' IDs and descriptions, and date and time come from the clock at construction, not at Gravar.
    ''' </summary>
    Public Sub New(ByVal pIDLicitaConRemessa As Integer, _
                   ByVal pCodigoEventoFuncionalidade As Integer, _
                   ByVal pCodigoFuncionalidade As Integer, _
                   ByVal pCodigoUsuario As Integer, _
                   ByVal pNomeUsuario As String, _
                   ByVal pTransmitidoTCE As Short, _
                   ByVal pDescricaoHistorico As String)

        ' The remessa ID is stored here, yet Gravar writes the ID passed to it instead, so this
        ' field only matters to callers reading the property.
        glfIDLicitaConRemessa = pIDLicitaConRemessa

        ' The event is looked up by its code; its ID, Codigo and Descricao are copied so the
        ' record carries both the key for the insert and the text for display.
        Dim clsEventoFuncionalidade As New clsEventoFuncionalidade(pCodigoEventoFuncionalidade)

        glfIDEventoFuncionalidade = clsEventoFuncionalidade.ID
        glfCodigoEventoFuncionalidade = clsEventoFuncionalidade.Codigo
        glfDescricaoEventoFuncionalidade = clsEventoFuncionalidade.Descricao

        Dim clsFuncionalidade As New clsFuncionalidade(pCodigoFuncionalidade)

        glfIDFuncionalidade = clsFuncionalidade.ID
        glfCodigoFuncionalidade = clsFuncionalidade.Codigo
        glfDescricaoFuncionalidade = clsFuncionalidade.Descricao
        ' The user parameter is named as a code but is stored as IDUsuario, which Gravar inserts
        ' into ID_USUARIO and the read query joins to USUARIO.cdUsuario.
        glfIDUsuario = pCodigoUsuario
        glfNomeUsuario = pNomeUsuario
        glfData = Today
        ' Current time of day as text, reformatted to hh:mm:ss so it matches the shape of HORA
        ' values read back.
        glfHora = VB6Methods.Format6(TimeOfDay.ToString, "hh:mm:ss", 0, 0)
        glfTransmitidoTCE = pTransmitidoTCE
        glfDescricaoHistorico = pDescricaoHistorico

    End Sub

    Public Sub New()

    End Sub

#End Region

#Region " Metodos "

    ''' <summary>
    ''' Inserts this record as a new row for the given remessa and returns True on success; the row
    ''' ID is left to the database, so glfID stays 0 here.
    ''' </summary>
    Public Function Gravar(ByVal pIDLicitaConRemessa As Integer) As Boolean

        Try

            Dim stbTexto As New StringBuilder(String.Empty)

            stbTexto.Clear()

            stbTexto.AppendLine(" INSERT INTO LICITACON_HISTORICO_TRANSMISSAO_REMESSA ")
            stbTexto.AppendLine(" (ID_LICITACON_REMESSA, ")
            stbTexto.AppendLine("  ID_EVENTO_FUNCIONALIDADE, ")
            stbTexto.AppendLine("  ID_FUNCIONALIDADE, ")
            stbTexto.AppendLine("  ID_USUARIO, ")
            stbTexto.AppendLine("  DATA, ")
            stbTexto.AppendLine("  HORA, ")
            stbTexto.AppendLine("  FL_TRANSMITIDO_TCE, ")
            stbTexto.AppendLine("  DESCRICAO_HISTORICO) ")

            stbTexto.AppendLine(" VALUES ")
            ' The remessa ID comes from the parameter, not from glfIDLicitaConRemessa, so one
            ' record could be written under any remessa the caller chooses.
            stbTexto.AppendLine(String.Format(" ( {0} , ", fugAjustaCampoSQL(pIDLicitaConRemessa.ToString, enuContainerDataType.ctdNumeric, False)))
            ' Each numeric value passes through fugAjustaCampoSQL typed as numeric and ends up
            ' unquoted in the VALUES list.
            stbTexto.AppendLine(String.Format(" {0} , ", fugAjustaCampoSQL(glfIDEventoFuncionalidade.ToString, enuContainerDataType.ctdNumeric, False)))
            stbTexto.AppendLine(String.Format(" {0} , ", fugAjustaCampoSQL(glfIDFuncionalidade.ToString, enuContainerDataType.ctdNumeric, False)))
            stbTexto.AppendLine(String.Format(" {0} , ", fugAjustaCampoSQL(glfIDUsuario.ToString, enuContainerDataType.ctdNumeric, False)))
            ' The date is turned into month/day/year text and placed inside quotes; the column
            ' order in the INSERT must stay matched to this VALUES order.
            stbTexto.AppendLine(String.Format(" '{0}' , ", VB6Methods.Format6(glfData.ToString, "MM/DD/YYYY", 0, 0)))
            ' Quotes around the time are added here, with fugAjustaCampoSQL called with False for
            ' the alfa type.
            stbTexto.AppendLine(String.Format(" '{0}' , ", fugAjustaCampoSQL(glfHora, enuContainerDataType.ctdAlfa, False)))
            stbTexto.AppendLine(String.Format(" {0} , ", fugAjustaCampoSQL(glfTransmitidoTCE.ToString, enuContainerDataType.ctdNumeric, False)))
            ' The description is passed as memo with True and gets no quotes in this format
            ' string, unlike the date and time.
            stbTexto.AppendLine(String.Format(" {0} ) ", fugAjustaCampoSQL(glfDescricaoHistorico.ToString, enuContainerDataType.ctdMemo, True)))

            ' A failed execution rolls back only when a transaction is open, so outside a
            ' transaction earlier work is left as it was and the caller sees just False.
            If Not supExecutaSQL(stbTexto.ToString, 512, Nothing) Then
                If glbInTransacao Then supRollback()
                Return False

            End If

            Return True

        Catch ex As Exception
            ' Exceptions take the same rollback path and are then reported through supTrataErro
            ' before returning False.
            If glbInTransacao Then supRollback()
            Call Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Deletes every history row of the remessa, not just this record's row; a remessa with no rows
    ''' still counts as success if the statement runs.
    ''' </summary>
    Public Function Excluir(ByVal pIDLicitaConRemessa As Integer) As Boolean

        Try

            Dim stbTexto As New StringBuilder(String.Empty)

            stbTexto.Clear()

            stbTexto.AppendLine(" DELETE FROM LICITACON_HISTORICO_TRANSMISSAO_REMESSA ")
            ' The integer is formatted straight into the WHERE clause, so only an Integer value
            ' can reach the SQL text.
            stbTexto.AppendLine(String.Format(" WHERE ID_LICITACON_REMESSA = {0} ", pIDLicitaConRemessa))

            If Not supExecutaSQL(stbTexto.ToString, 512, Nothing) Then
                If glbInTransacao Then supRollback()
                Return False

            End If

            Return True

        Catch ex As Exception
            If glbInTransacao Then supRollback()
            Call Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)
            Return False

        End Try

    End Function

#End Region

#Region " Classe de lista "
    ''' <summary>
    ''' Holds the history of one remessa in a single list that both the in-memory adds and the
    ''' database load write into.
    ''' </summary>
    Public Class clsAS_RS_LicitaConHistoricoRemessaDAOLista

#Region " Propriedades "

        ''' <summary>
        ''' Created empty in the constructor and replaced wholesale by the Lista setter; methods
        ''' that add assume it is not Nothing.
        ''' </summary>
        Private glfLista As List(Of clsLicitaconHistoricoTransmissaoRemessaDAO)

#End Region

#Region " Construtores "

        Public Sub New()
            glfLista = New List(Of clsLicitaconHistoricoTransmissaoRemessaDAO)
        End Sub

#End Region

#Region " Metodos "

        Public Property Lista() As List(Of clsLicitaconHistoricoTransmissaoRemessaDAO)
            Get
                Lista = glfLista
            End Get
            Set(ByVal pValue As List(Of clsLicitaconHistoricoTransmissaoRemessaDAO))
                glfLista = pValue
            End Set
        End Property

        ''' <summary>
        ''' Adds an unsaved entry built from codes, with date and time supplied by the caller
        ''' instead of the clock, then re-sorts the whole list.
        ''' </summary>
        Public Sub AdicionaListaHistoricoRemessa(
            ByVal pIDLicitaConRemessa As Integer, _
            ByVal pCodigoEventoFuncionalidade As Integer, _
            ByVal pCodigoFuncionalidade As Integer, _
            ByVal pIDUsuario As Integer, _
            ByVal pNomeUsuario As String, _
            ByVal pData As Date, _
            ByVal pHora As String, _
            ByVal pTransmitidoTCE As Short, _
            ByVal pDescricaoHistorico As String)

            Try

                ' Event and functionality are resolved from their codes exactly as in the public
                ' constructor of the outer class.
                Dim clsEventoFuncionalidade As New clsEventoFuncionalidade(pCodigoEventoFuncionalidade)

                Dim clsFuncionalidade As New clsFuncionalidade(pCodigoFuncionalidade)

                ' ID 0 marks the entry as not yet in the database, which is how the list's Gravar
                ' picks it out.
                glfLista.Add(New clsLicitaconHistoricoTransmissaoRemessaDAO(0, pIDLicitaConRemessa,
                                                                clsEventoFuncionalidade.ID,
                                                                clsEventoFuncionalidade.Codigo,
                                                                clsEventoFuncionalidade.Descricao,
                                                                clsFuncionalidade.ID,
                                                                clsFuncionalidade.Codigo,
                                                                clsFuncionalidade.Descricao,
                                                                pIDUsuario,
                                                                pNomeUsuario,
                                                                pData,
                                                                VB6Methods.Format6(pHora, "hh:mm:ss", 0, 0),
                                                                pTransmitidoTCE,
                                                                pDescricaoHistorico))

                ' Two stable sorts give date descending, then time text descending within a date:
                ' on one day "14:02:30" comes before "09:15:00". The result is a new list, so a
                ' reference taken earlier from Lista no longer sees later changes.
                glfLista = glfLista.OrderByDescending(Function(x) x.Hora) _
                                   .OrderByDescending(Function(x) x.Data) _
                                   .ToList

            Catch ex As Exception
                ' If the error occurs after Add, for example while sorting, the new entry stays in
                ' the list.
                Call Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)

            End Try

        End Sub

        ''' <summary>
        ''' Loads all history rows of a remessa newest first and appends them to the current list,
        ''' returning that same list instance; it returns Nothing when the query fails or throws.
        ''' </summary>
        Public Function RetornaListaHistoricoRemessa(
            ByVal pIDLicitaConRemessa As Integer) As List(Of clsLicitaconHistoricoTransmissaoRemessaDAO)

            Dim rls As DAORecordset

            Try
                Dim stbTexto As New StringBuilder(String.Empty)

                ' Column aliases here must match the field names read from the recordset below.
                stbTexto.AppendLine(" SELECT LHR.ID, LHR.ID_LICITACON_REMESSA, LHR.ID_EVENTO_FUNCIONALIDADE, E.CODIGO AS CODIGO_EVENTO_FUNCIONALIDADE, E.DESCRICAO AS DESCRICAO_EVENTO_FUNCIONALIDADE, ")
                stbTexto.AppendLine("        LHR.ID_FUNCIONALIDADE, F.CODIGO AS CODIGO_FUNCIONALIDADE, F.DESCRICAO AS DESCRICAO_FUNCIONALIDADE, ")
                stbTexto.AppendLine("        LHR.ID_USUARIO, U.nmUsuario AS NOME_USUARIO, LHR.DATA, LHR.HORA, LHR.FL_TRANSMITIDO_TCE, LHR.DESCRICAO_HISTORICO ")
                stbTexto.AppendLine(" FROM LICITACON_HISTORICO_TRANSMISSAO_REMESSA LHR ")
                ' Inner joins mean a row whose event, functionality or user no longer exists is
                ' left out of the result.
                stbTexto.AppendLine(" INNER JOIN EVENTO_FUNCIONALIDADE E ON(E.ID = LHR.ID_EVENTO_FUNCIONALIDADE) ")
                stbTexto.AppendLine(" INNER JOIN FUNCIONALIDADE F ON(F.ID = LHR.ID_FUNCIONALIDADE) ")
                stbTexto.AppendLine(" INNER JOIN USUARIO U ON(U.cdUsuario = LHR.ID_USUARIO) ")
                stbTexto.AppendLine(String.Format(" WHERE LHR.ID_LICITACON_REMESSA = {0} ", pIDLicitaConRemessa))
                ' The time text is cast to TIME so ordering within a day is by real time and not
                ' by string.
                stbTexto.AppendLine(" ORDER BY LHR.DATA DESC, CAST(LHR.HORA AS TIME) DESC ")

                ' On query failure the recordset is closed and Nothing is returned instead of a
                ' list.
                If Not supConsultaSQL(stbTexto.ToString, 0, glbDataBaseODBC, rls) Then
                    rls.Close()
                    Return Nothing

                End If

                ' Rows are added in query order; earlier contents of the list are kept, so calling
                ' this twice repeats each row.
                Do While Not rls.EOF

                    ' With Option Strict Off the field values convert late to the constructor's
                    ' parameter types; a null in a numeric or date column makes the conversion
                    ' throw and is caught below.
                    glfLista.Add(New clsLicitaconHistoricoTransmissaoRemessaDAO(rls!ID.Value,
                                                                    rls!ID_LICITACON_REMESSA.Value,
                                                                    rls!ID_EVENTO_FUNCIONALIDADE.Value,
                                                                    rls!CODIGO_EVENTO_FUNCIONALIDADE.Value,
                                                                    rls!DESCRICAO_EVENTO_FUNCIONALIDADE.Value.ToString,
                                                                    rls!ID_FUNCIONALIDADE.Value,
                                                                    rls!CODIGO_FUNCIONALIDADE.Value,
                                                                    rls!DESCRICAO_FUNCIONALIDADE.Value.ToString,
                                                                    rls!ID_USUARIO.Value,
                                                                    rls!NOME_USUARIO.Value.ToString,
                                                                    rls!DATA.Value,
                                                                    rls!HORA.Value.ToString,
                                                                    rls!FL_TRANSMITIDO_TCE.Value,
                                                                    rls!DESCRICAO_HISTORICO.Value.ToString))
                    rls.MoveNext()

                Loop

                rls.Close()
                ' The live list is returned, so changes the caller makes to it also change this
                ' object's list.
                Return glfLista

            Catch ex As Exception
                Call Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Inserts the first entry with ID 0 and nothing else; True also when there is no such
        ''' entry.
        ''' </summary>
        Public Function Gravar(ByVal pIDLicitaConRemessa As Integer) As Boolean

            Try

                ' FirstOrDefault takes the first unsaved entry in the list's current sorted order,
                ' which after AdicionaListaHistoricoRemessa is the newest one among those with ID
                ' 0.
                Dim clsLicitaConHistoricoRemessaDAO As clsLicitaconHistoricoTransmissaoRemessaDAO = _
                glfLista.Where(Function(x) x.ID = 0).FirstOrDefault

                If clsLicitaConHistoricoRemessaDAO Is Nothing Then
                    Return True

                End If

                ' The entry is written under the remessa passed here, not the remessa ID stored in
                ' the entry.
                If Not clsLicitaConHistoricoRemessaDAO.Gravar(pIDLicitaConRemessa) Then
                    If glbInTransacao Then supRollback()
                    Return False

                End If

                Return True

            Catch ex As Exception
                If glbInTransacao Then supRollback()
                Call Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)
                Return False

            End Try

        End Function

#End Region

        ''' <summary>
        ''' Tells whether the remessa has at least one history row.
        ''' </summary>
        Public Function ExisteHistoricoRemessa(
            ByVal pIDLicitaConRemessa As Integer) As Boolean

            Dim stbTexto As New StringBuilder(String.Empty)

            stbTexto.Clear()

            ' TOP 1 is enough, since only whether a row exists is used, not its ID.
            stbTexto.AppendLine(" SELECT TOP 1 ID ")
            stbTexto.AppendLine(" FROM LICITACON_HISTORICO_TRANSMISSAO_REMESSA ")
            stbTexto.AppendLine(String.Format(" WHERE ID_LICITACON_REMESSA = {0} ", pIDLicitaConRemessa))

            Dim rls As DAORecordset

            ' A failed query is answered with True, the same as when rows exist, so callers treat
            ' the remessa as having history.
            If Not supConsultaSQL(stbTexto.ToString, 0, glbDataBaseODBC, rls) Then
                Return True

            ElseIf Not rls.EOF Then
                rls.Close()
                Return True

            Else
                rls.Close()
                Return False

            End If

        End Function
    End Class
#End Region

End Class

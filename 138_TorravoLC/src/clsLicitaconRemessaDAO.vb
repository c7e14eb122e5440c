' Keeps the LICITACON_REMESSA table in step with bidding processes and their contracts: each row
' records whether transmission to the TCE has been marked as closed (FL_TRANSMITIDO_TCE = -1) and
' owns a list of history records. The outer class holds one such row together with display data.
' Every read and write of a row is located through RetornaSQL by process ID and contract ID, with
' contract ID 0 standing for a NULL column. The nested list class fills itself from large RS
' queries or from a simpler MG publication query, saves each item followed by its history, and can
' copy the items marked Gerar = -1 into a temporary table. Failures come back as a Boolean result
' rather than as exceptions, after the error is handed to supTrataErro and, in many paths, an open
' global transaction is rolled back.
Imports [AS].Comum
Imports SULibrary
Imports VBLibrary

''' <summary>
''' One LICITACON_REMESSA row plus the data shown to the user for it. It can be built from an RS
''' query row (the private twenty-argument constructor), from an MG publication row (the private
''' fourteen-argument constructor), or from just its process and contract keys (the public
''' constructors), which is enough for AtualizarRemessa and Excluir to find the row again.
''' </summary>
Public Class clsLicitaconRemessaDAO

#Region "Propriedades"

    ''' <summary>
    ''' Primary key of the LICITACON_REMESSA row. It stays 0 until ExisteRemessa, Inicializar or
    ''' InsertRemessa finds or creates the row. UpdateRemessa, the DELETE in Excluir and the history
    ''' writes all target this value, so it must be filled before any of them runs.
    ''' </summary>
    Private glfID As Integer
    ''' <summary>
    ''' Takes the literal GRUPO_LEIAUTE value of the RS queries: 1 for a process-level row and 2 for
    ''' a contract-level row.
    ''' </summary>
    Private glfGrupoLeiaute As Short
    Private glfCodigoUnidadeGestora As Short
    Private glfAnoProcesso As Short
    Private glfNumeroProcesso As Integer
    Private glfNumeroModalidade As Integer
    Private glfCodigoModalidadeTCE As String
    Private glfDescricaoModalidadeTCE As String
    Private glfAnoContrato As Short
    Private glfNumeroContrato As Integer
    Private glfCodigoFaseTCE As String
    Private glfDescricaoFaseTCE As String
    Private glfCodigoEventoTCE As String
    Private glfDescricaoEventoTCE As String
    Private glfDataEvento As Date
    ''' <summary>
    ''' Whole days between the latest event and the query time, from the SQL DATEDIFF(DAY,
    ''' DT_EVENTO, GETDATE()); an event dated 30 days ago gives 30. The first constructor keeps it
    ''' only for event codes that clsEventoTCERS.EhEventoEncerramento accepts, and stores 0
    ''' otherwise.
    ''' </summary>
    Private glfQuantidadeDiasEventoEncerrado As Integer
    ''' <summary>
    ''' Uses the VB Boolean convention also written to FL_TRANSMITIDO_TCE: -1 means transmission
    ''' marked as closed and 0 means open. AtualizarRemessa reacts only to -1.
    ''' </summary>
    Private glfTransmitidoTCE As Short
    Private glfIDProcessoLicitatorio As Integer
    Private glfIDContrato As Integer
    ''' <summary>
    ''' -1 selects the item for GravarRemessaTabelaTemporaria. The RS queries produce -1 whenever
    ''' the stored transmitted flag is 0 or absent, and the MG constructor always receives -1.
    ''' </summary>
    Private glfGerar As Short
    ''' <summary>
    ''' Created together with each object, so ListaHistoricoRemessa is not Nothing unless the setter
    ''' replaces it. The row constructors overwrite its inner Lista with the history list they are
    ''' given.
    ''' </summary>
    Private glfListaHistoricoRemessa As New clsLicitaconHistoricoTransmissaoRemessaDAO.clsAS_RS_LicitaConHistoricoRemessaDAOLista
    ''' <summary>
    ''' Filled only by AtualizarRemessa when it reopens a closed row; ExibirMensagemUsuario shows
    ''' it.
    ''' </summary>
    Private glfMensagemUsuario As String

    ''' <summary>
    ''' These six fields are set only by the MG constructor; the RS paths leave them at their
    ''' defaults.
    ''' </summary>
    Private glfDescricaoModalidade As String
    Private glfTipoOrgao As String
    Private glfNomeOrgao As String
    Private glfTipoPublicacao As String
    Private glfDataPublicacao As Date
    ''' <summary>
    ''' Signed day count from today to the publication date: positive while the date is ahead,
    ''' negative once it has passed, and 0 when the query gave no publication date.
    ''' </summary>
    Private glfPrazo As Integer

#End Region

#Region "Métodos de Acesso as Propriedades"

    Public Property Prazo() As Integer
        Get
            Prazo = glfPrazo
        End Get
        Set(ByVal pValue As Integer)
            glfPrazo = pValue
        End Set
    End Property

    Public Property DataPublicacao() As Date
        Get
            DataPublicacao = glfDataPublicacao
        End Get
        Set(ByVal pValue As Date)
            glfDataPublicacao = pValue
        End Set
    End Property

    Public Property TipoPublicacao() As String
        Get
            TipoPublicacao = glfTipoPublicacao
        End Get
        Set(ByVal pValue As String)
            glfTipoPublicacao = pValue
        End Set
    End Property

    Public Property NomeOrgao() As String
        Get
            NomeOrgao = glfNomeOrgao
        End Get
        Set(ByVal pValue As String)
            glfNomeOrgao = pValue
        End Set
    End Property

    Public Property TipoOrgao() As String
        Get
            TipoOrgao = glfTipoOrgao
        End Get
        Set(ByVal pValue As String)
            glfTipoOrgao = pValue
        End Set
    End Property

    Public Property DescricaoModalidade() As String
        Get
            DescricaoModalidade = glfDescricaoModalidade
        End Get
        Set(ByVal pValue As String)
            glfDescricaoModalidade = pValue
        End Set
    End Property

    Public Property MensagemUsuario As String
        Get
            Return glfMensagemUsuario
        End Get
        Set(ByVal pValue As String)
            glfMensagemUsuario = pValue
        End Set
    End Property

    ''' <summary>
    ''' Read by the list's Gravar right after GravarRemessa, so it must already hold the row's key
    ''' when the history records are saved.
    ''' </summary>
    <AttributeCampoLog(True, False)> Public Property ID() As Integer
        Get
            ID = glfID
        End Get
        Set(ByVal pValue As Integer)
            glfID = pValue
        End Set
    End Property

    <AttributeCampoLog(True, False)> Public Property CodigoUnidadeGestora() As Short
        Get
            CodigoUnidadeGestora = glfCodigoUnidadeGestora
        End Get
        Set(ByVal pValue As Short)
            glfCodigoUnidadeGestora = pValue
        End Set
    End Property

    <AttributeCampoLog(True, False)> Public Property AnoProcesso() As Short
        Get
            AnoProcesso = glfAnoProcesso
        End Get
        Set(ByVal pValue As Short)
            glfAnoProcesso = pValue
        End Set
    End Property

    <AttributeCampoLog(True, False)> Public Property NumeroProcesso() As Integer
        Get
            NumeroProcesso = glfNumeroProcesso
        End Get
        Set(ByVal pValue As Integer)
            glfNumeroProcesso = pValue
        End Set
    End Property

    <AttributeCampoLog(True, False)> Public Property NumeroModalidade() As Integer
        Get
            NumeroModalidade = glfNumeroModalidade
        End Get
        Set(ByVal pValue As Integer)
            glfNumeroModalidade = pValue
        End Set
    End Property

    <AttributeCampoLog(True, False)> Public Property AnoContrato() As Short
        Get
            AnoContrato = glfAnoContrato
        End Get
        Set(ByVal pValue As Short)
            glfAnoContrato = pValue
        End Set
    End Property

    <AttributeCampoLog(True, False)> Public Property NumeroContrato() As Integer
        Get
            NumeroContrato = glfNumeroContrato
        End Get
        Set(ByVal pValue As Integer)
            glfNumeroContrato = pValue
        End Set
    End Property

    ''' <summary>
    ''' Checked against -1 by GravarRemessaTabelaTemporaria; no other value selects an item.
    ''' </summary>
    <AttributeCampoLog(True, False)> Public Property Gerar() As Short
        Get
            Gerar = glfGerar
        End Get
        Set(ByVal pValue As Short)
            glfGerar = pValue
        End Set
    End Property

    <AttributeCampoLog(True, False)> Public Property TransmitidoTCE() As Short
        Get
            TransmitidoTCE = glfTransmitidoTCE
        End Get
        Set(ByVal pValue As Short)
            glfTransmitidoTCE = pValue
        End Set
    End Property

    ''' <summary>
    ''' The list's Gravar reads Lista.Count on this object, so a replacement must carry a
    ''' non-Nothing Lista.
    ''' </summary>
    Public Property ListaHistoricoRemessa() As clsLicitaconHistoricoTransmissaoRemessaDAO.clsAS_RS_LicitaConHistoricoRemessaDAOLista
        Get
            ListaHistoricoRemessa = glfListaHistoricoRemessa
        End Get
        Set(ByVal value As clsLicitaconHistoricoTransmissaoRemessaDAO.clsAS_RS_LicitaConHistoricoRemessaDAOLista)
            glfListaHistoricoRemessa = value
        End Set
    End Property

    ''' <summary>
    ''' 0 means the row belongs to the process itself. RetornaSQL turns 0 into ID_CONTRATO IS NULL,
    ''' and InsertRemessa turns it into an inserted NULL.
    ''' </summary>
    Public Property IDContrato() As Integer
        Get
            IDContrato = glfIDContrato
        End Get
        Set(ByVal pValue As Integer)
            glfIDContrato = pValue
        End Set
    End Property

    Public Property IDProcessoLicitatorio() As Integer
        Get
            IDProcessoLicitatorio = glfIDProcessoLicitatorio
        End Get
        Set(ByVal pValue As Integer)
            glfIDProcessoLicitatorio = pValue
        End Set
    End Property

    Public Property QuantidadeDiasEventoEncerrado() As Integer
        Get
            QuantidadeDiasEventoEncerrado = glfQuantidadeDiasEventoEncerrado
        End Get
        Set(ByVal pValue As Integer)
            glfQuantidadeDiasEventoEncerrado = pValue
        End Set
    End Property

    Public Property DataEvento() As Date
        Get
            DataEvento = glfDataEvento
        End Get
        Set(ByVal pValue As Date)
            glfDataEvento = pValue
        End Set
    End Property

    Public Property DescricaoEventoTCE() As String
        Get
            DescricaoEventoTCE = glfDescricaoEventoTCE
        End Get
        Set(ByVal pValue As String)
            glfDescricaoEventoTCE = pValue
        End Set
    End Property

    Public Property CodigoEventoTCE() As String
        Get
            CodigoEventoTCE = glfCodigoEventoTCE
        End Get
        Set(ByVal pValue As String)
            glfCodigoEventoTCE = pValue
        End Set
    End Property

    Public Property DescricaoFaseTCE() As String
        Get
            DescricaoFaseTCE = glfDescricaoFaseTCE
        End Get
        Set(ByVal pValue As String)
            glfDescricaoFaseTCE = pValue
        End Set
    End Property

    Public Property CodigoFaseTCE() As String
        Get
            CodigoFaseTCE = glfCodigoFaseTCE
        End Get
        Set(ByVal pValue As String)
            glfCodigoFaseTCE = pValue
        End Set
    End Property

    Public Property DescricaoModalidadeTCE() As String
        Get
            DescricaoModalidadeTCE = glfDescricaoModalidadeTCE
        End Get
        Set(ByVal pValue As String)
            glfDescricaoModalidadeTCE = pValue
        End Set
    End Property

    Public Property CodigoModalidadeTCE() As String
        Get
            CodigoModalidadeTCE = glfCodigoModalidadeTCE
        End Get
        Set(ByVal pValue As String)
            glfCodigoModalidadeTCE = pValue
        End Set
    End Property

    Public Property GrupoLeiaute() As Short
        Get
            GrupoLeiaute = glfGrupoLeiaute
        End Get
        Set(ByVal pValue As Short)
            glfGrupoLeiaute = pValue
        End Set
    End Property

#End Region

#Region "Construtores"

    ''' <summary>
    ''' Builds an item from one row of the RS queries, taking the columns in the order
    ''' AdicionarListaRemessa reads them. CodigoModalidadeTCE and the MG-only fields are left at
    ''' their defaults.
    ''' </summary>
    Private Sub New(ByVal pID As Integer, ByVal pGrupoLeiuate As Short, ByVal pCodigoUnidadeGestora As Short, ByVal pAnoProcesso As Short, _
                    ByVal pNumeroProcesso As Integer, ByVal pNumeroModalidade As Integer, ByVal pAnoContrato As Short, ByVal pNumeroContrato As Integer, _
                    ByVal pDescricaoModalidadeTCE As String, ByVal pCodigoFaseTCE As String, ByVal pDescricaoFaseTCE As String, ByVal pCodigoEventoTCE As String, _
                    ByVal pDescricaoEventoTCE As String, ByVal pDataEvento As Date, ByVal pQuantidadeDiasEventoEncerrado As Integer, _
                    ByVal pTransmitidoTCE As Short, ByVal pGerar As Short, ByVal pIDProcessoLicitatorio As Integer, ByVal pIDContrato As Integer, ByVal pListaHistoricoRemessa As List(Of clsLicitaconHistoricoTransmissaoRemessaDAO))

        glfID = pID
        glfGrupoLeiaute = pGrupoLeiuate
        glfCodigoUnidadeGestora = pCodigoUnidadeGestora
        glfAnoProcesso = pAnoProcesso
        glfNumeroProcesso = pNumeroProcesso
        glfNumeroModalidade = pNumeroModalidade
        glfAnoContrato = pAnoContrato
        glfNumeroContrato = pNumeroContrato
        glfDescricaoModalidadeTCE = pDescricaoModalidadeTCE
        glfCodigoFaseTCE = pCodigoFaseTCE
        glfDescricaoFaseTCE = pDescricaoFaseTCE
        glfCodigoEventoTCE = pCodigoEventoTCE
        glfDescricaoEventoTCE = pDescricaoEventoTCE
        glfDataEvento = pDataEvento

        ' The elapsed-day count only matters for events that clsEventoTCERS.EhEventoEncerramento
        ' accepts. Zeroing it for every other code keeps a stale count off items whose latest
        ' event is not of that kind.
        Dim lclsEventoTCERS As New clsEventoTCERS
        If lclsEventoTCERS.EhEventoEncerramento(glfCodigoEventoTCE) Then
            glfQuantidadeDiasEventoEncerrado = pQuantidadeDiasEventoEncerrado
        Else
            glfQuantidadeDiasEventoEncerrado = 0
        End If

        glfTransmitidoTCE = pTransmitidoTCE
        glfGerar = pGerar
        glfIDProcessoLicitatorio = pIDProcessoLicitatorio
        glfIDContrato = pIDContrato
        ' Places the supplied history list inside the object's own list wrapper instead of
        ' replacing the wrapper. This keeps ListaHistoricoRemessa usable by the list's Gravar.
        glfListaHistoricoRemessa.Lista = pListaHistoricoRemessa
    End Sub

    ''' <summary>
    ''' Builds an item from one MG publication row. There is no remessa row or contract behind it,
    ''' so ID and IDContrato stay 0, and only the publication, organ, deadline and flag fields are
    ''' filled.
    ''' </summary>
    Private Sub New(ByVal pCodigoUnidadeGestora As Short, ByVal pAnoProcesso As Short, ByVal pNumeroProcesso As Integer, ByVal pNumeroModalidade As Integer, _
                pDescricaoModalidade As String, pTipoOrgao As String, pNomeOrgao As String, pTipoPublicacao As String, _
                    pDataPublicacao As Date, pPrazo As Integer, ByVal pTransmitidoTCE As Short, ByVal pGerar As Short, ByVal pIDProcessoLicitatorio As Integer, ByVal pListaHistoricoRemessa As List(Of clsLicitaconHistoricoTransmissaoRemessaDAO))

        ' Set explicitly to 0 because these items never come from LICITACON_REMESSA. A later
        ' GravarRemessa would look the row up or insert it before relying on the ID.
        glfID = 0
        glfCodigoUnidadeGestora = pCodigoUnidadeGestora
        glfAnoProcesso = pAnoProcesso
        glfNumeroProcesso = pNumeroProcesso
        glfNumeroModalidade = pNumeroModalidade

        glfDescricaoModalidade = pDescricaoModalidade
        glfTipoOrgao = pTipoOrgao
        glfNomeOrgao = pNomeOrgao
        glfTipoPublicacao = pTipoPublicacao
        glfDataPublicacao = pDataPublicacao
        glfPrazo = pPrazo

        glfTransmitidoTCE = pTransmitidoTCE
        glfGerar = pGerar
        glfIDProcessoLicitatorio = pIDProcessoLicitatorio

        glfListaHistoricoRemessa.Lista = pListaHistoricoRemessa
    End Sub

    ''' <summary>
    ''' Key-only constructor for a process-level remessa. IDContrato stays 0, so RetornaSQL searches
    ''' for ID_CONTRATO IS NULL when AtualizarRemessa or Excluir runs.
    ''' </summary>
    Public Sub New(pProcessoPKID As Integer, pCdUnidadeGestora As Short, pDtAnoProcesso As Short, pNumeroProcesso As Integer, pNumeroModalidade As Integer)

        glfIDProcessoLicitatorio = pProcessoPKID
        glfCodigoUnidadeGestora = pCdUnidadeGestora
        glfAnoProcesso = pDtAnoProcesso
        glfNumeroProcesso = pNumeroProcesso
        glfNumeroModalidade = pNumeroModalidade

    End Sub

    ''' <summary>
    ''' Copies the keys from loaded process and contract objects so that RetornaSQL addresses that
    ''' contract's row. CShort throws an OverflowException if cdUnidadeGestora does not fit in a
    ''' Short.
    ''' </summary>
    Public Sub New(pProcessoLicitatorio As clsProcessoLicitatorio, pContrato As clsContrato)

        glfIDProcessoLicitatorio = pProcessoLicitatorio.PKID
        glfCodigoUnidadeGestora = CShort(pProcessoLicitatorio.cdUnidadeGestora)
        glfAnoProcesso = pProcessoLicitatorio.DtAnoProcesso
        glfNumeroProcesso = pProcessoLicitatorio.NrProcesso
        glfNumeroModalidade = pProcessoLicitatorio.nrModalidade

        glfIDContrato = pContrato.PKID
        glfAnoContrato = pContrato.ano
        glfNumeroContrato = pContrato.Numero

    End Sub

    ''' <summary>
    ''' Same keys as the object-based constructor, but passed as plain values. Passing pIDContrato =
    ''' 0 makes the object address the process-level row instead of a contract row.
    ''' </summary>
    Public Sub New(pIDProcessoLicitatorio As Integer, pCdUnidadeGestora As Short, pDtAnoProcesso As Short, pNumeroProcesso As Integer, pNumeroModalidade As Integer, pIDContrato As Integer, pAnoContrato As Short, pNumeroContrato As Integer)

        glfIDProcessoLicitatorio = pIDProcessoLicitatorio
        glfCodigoUnidadeGestora = pCdUnidadeGestora
        glfAnoProcesso = pDtAnoProcesso
        glfNumeroProcesso = pNumeroProcesso
        glfNumeroModalidade = pNumeroModalidade

        glfIDContrato = pIDContrato
        glfAnoContrato = pAnoContrato
        glfNumeroContrato = pNumeroContrato

    End Sub

    ''' <summary>
    ''' All fields keep their defaults, so the process ID is 0 until the properties are set.
    ''' RetornaSQL would otherwise search for process 0.
    ''' </summary>
    Public Sub New()
    End Sub

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Inserts or updates this object's remessa row depending on whether RetornaSQL finds one.
    ''' Either way glfID ends up holding the row's key, which the list's Gravar then uses for the
    ''' history records.
    ''' </summary>
    Private Function GravarRemessa(ByVal pMenu) As Boolean

        Try

            Dim lclsSQL As New Text.StringBuilder(String.Empty)

            ' ExisteRemessa also copies the found ID into glfID, so the update branch targets the
            ' existing row and the insert branch can assume no row is present.
            If Not ExisteRemessa() Then

                If Not InsertRemessa(pMenu) Then
                    Return False
                End If

            Else

                If Not UpdateRemessa(pMenu) Then
                    Return False
                End If

            End If

            Return True

        Catch ex As Exception

            If glbInTransacao Then supRollback()
            Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Builds the lookup for this object's row from its process and contract IDs. For process 57
    ''' with contract 0 it yields WHERE ID_PROCESSOLICITATORIO = 57 AND ID_CONTRATO IS NULL, because
    ''' a comparison with NULL using = never matches in SQL. With contract 12 the last condition
    ''' becomes AND ID_CONTRATO = 12.
    ''' </summary>
    Private Function RetornaSQL() As Text.StringBuilder

        Dim lclsSQL As New Text.StringBuilder(String.Empty)

        lclsSQL.Clear()
        lclsSQL.AppendLine(" SELECT ID, ID_PROCESSOLICITATORIO, ID_CONTRATO, FL_TRANSMITIDO_TCE ")
        lclsSQL.AppendLine(" FROM LICITACON_REMESSA ")
        lclsSQL.AppendLine(String.Format(" WHERE ID_PROCESSOLICITATORIO = {0} ", glfIDProcessoLicitatorio))

        If glfIDContrato > 0 Then
            lclsSQL.AppendLine(String.Format(" AND ID_CONTRATO = {0} ", glfIDContrato))
        Else
            lclsSQL.AppendLine(" AND ID_CONTRATO IS NULL ")
        End If

        Return lclsSQL

    End Function

    ''' <summary>
    ''' Reports whether a row for this process and contract exists. When one does, it stores the
    ''' row's ID in glfID as a side effect before returning True; when none does, glfID is left
    ''' untouched.
    ''' </summary>
    Private Function ExisteRemessa() As Boolean

        Dim lrecRemessa As DAORecordset

        Try

            Dim lclsSQL As New Text.StringBuilder(String.Empty)
            lclsSQL.Clear()

            If Not supConsultaSQL(RetornaSQL().ToString, 0, glbDataBaseODBC, lrecRemessa) Then
                If glbInTransacao Then supRollback()
                Return True
            End If

            ' Only the first matching row is read. Its ID becomes the key for the UpdateRemessa
            ' that GravarRemessa runs next.
            If Not lrecRemessa.EOF Then
                glfID = lrecRemessa.Fields("ID").Value
                lrecRemessa.Close()
                Return True
            End If

            lrecRemessa.Close()

            Return False

        Catch ex As Exception

            If glbInTransacao Then supRollback()
            Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)

            Return True

        End Try

    End Function

    ''' <summary>
    ''' Reloads ID, keys and transmitted flag from the stored row. If no row matches, the fields
    ''' keep their current values and the result is still True, so callers tell "not found" apart by
    ''' glfID or the flag staying as the constructor left them.
    ''' </summary>
    Private Function Inicializar() As Boolean

        Dim lrecRemessa As DAORecordset

        Try

            Dim lclsSQL As New Text.StringBuilder(String.Empty)
            lclsSQL.Clear()

            If Not supConsultaSQL(RetornaSQL().ToString, 0, glbDataBaseODBC, lrecRemessa) Then
                Return False
            End If

            If Not lrecRemessa.EOF Then
                glfID = lrecRemessa.Fields("ID").Value
                glfIDProcessoLicitatorio = lrecRemessa.Fields("ID_PROCESSOLICITATORIO").Value
                glfIDContrato = lrecRemessa.Fields("ID_CONTRATO").Value
                glfTransmitidoTCE = lrecRemessa.Fields("FL_TRANSMITIDO_TCE").Value
            End If

            lrecRemessa.Close()

            Return True

        Catch ex As Exception

            Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)

            Return False

        End Try

    End Function

    ''' <summary>
    ''' For RS only: when the stored row is marked as closed (-1), sets it back to 0, records a
    ''' history entry with the given event, functionality and user data, and prepares a warning that
    ''' the data must be sent again. Any other UF, a missing row or an open row leaves everything
    ''' unchanged and returns True.
    ''' </summary>
    Public Function AtualizarRemessa(pMenu As Object, pUF As String, pCodigoEvento As Integer, ByVal pCodigoFuncionalidade As Integer, ByVal pCodigoUsuario As Integer, ByVal pNomeUsuario As String, ByVal pDescricaoHistorio As String) As Boolean
        Try

            If pUF = "RS" Then
                If Not Inicializar() Then
                    Return False
                End If

                ' A row that Inicializar did not find keeps the flag the public constructors leave
                ' at 0, so nothing is reopened for it.
                If glfTransmitidoTCE = -1 Then

                    glfTransmitidoTCE = 0

                    ' The flag is cleared in memory first so that UpdateRemessa writes 0. The
                    ' history entry below then records the row in its new state.
                    If Not UpdateRemessa(pMenu) Then
                        Return False
                    End If

                    ' glfID comes from Inicializar, and the history is written only after the
                    ' update succeeds. A failed update therefore leaves no history entry behind
                    ' for a change that never happened.
                    Dim lclsLicitaconHistoricoTransmissaoRemessaDAO As New clsLicitaconHistoricoTransmissaoRemessaDAO(glfID, pCodigoEvento, pCodigoFuncionalidade, pCodigoUsuario, pNomeUsuario, glfTransmitidoTCE, pDescricaoHistorio)
                    If Not lclsLicitaconHistoricoTransmissaoRemessaDAO.Gravar(glfID) Then
                        Return False
                    End If

                    ' Functionality code 11 together with a contract ID produces the warning about
                    ' contracts of the process. Every other combination uses the generic text.
                    If pCodigoFuncionalidade = 11 AndAlso glfIDContrato > 0 Then
                        glfMensagemUsuario = "Atenção! " & vbNewLine &
                                             "Existem contratos indicados como 'Transmissão Encerrada ao TCE-RS' para este processo. " &
                                             "Em razão desta alteração, será necessário realizar o reenvio dos dados de contrato para a prestação de contas."
                    Else
                        ' The If chooses the word "Processo" when IDContrato is 0 and "Contrato"
                        ' otherwise, matching which kind of row was reopened.
                        glfMensagemUsuario = "Atenção! " & vbNewLine &
                                               "Este " & If(glfIDContrato = 0, "Processo", "Contrato") & " estava indicado como 'Transmissão Encerrada ao TCE-RS'. " &
                                               "Em razão desta alteração, será necessário realizar o reenvio dos dados para a prestação de contas."
                    End If

                End If

            End If

            Return True

        Catch ex As Exception

            Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Inserts the row with the current process ID, contract ID and transmitted flag, reads back
    ''' the generated key and writes an inclusion log. A contract ID of 0 is stored as NULL so that
    ''' RetornaSQL's IS NULL lookup finds the row later.
    ''' </summary>
    Private Function InsertRemessa(ByVal pMenu As Object) As Boolean

        Try

            Dim lclsSQL As New Text.StringBuilder(String.Empty)
            lclsSQL.Clear()

            lclsSQL.AppendLine(" INSERT INTO LICITACON_REMESSA ")
            lclsSQL.AppendLine(" (ID_PROCESSOLICITATORIO, ")
            lclsSQL.AppendLine("  ID_CONTRATO, ")
            lclsSQL.AppendLine("  FL_TRANSMITIDO_TCE) ")
            lclsSQL.AppendLine(" VALUES ")
            lclsSQL.AppendLine(String.Format(" ( {0} , ", fugAjustaCampoSQL(glfIDProcessoLicitatorio.ToString, enuContainerDataType.Int, False)))

            ' Only exactly 0 becomes NULL. Any other value is written as given.
            If glfIDContrato = 0 Then
                lclsSQL.AppendLine(" NULL, ")
            Else
                lclsSQL.AppendLine(String.Format(" {0} , ", fugAjustaCampoSQL(glfIDContrato.ToString, enuContainerDataType.Int, False)))
            End If

            lclsSQL.AppendLine(String.Format(" {0} ) ", fugAjustaCampoSQL(glfTransmitidoTCE.ToString, enuContainerDataType.Int, False)))

            If Not supExecutaSQL(lclsSQL.ToString, 512, Nothing) Then
                If glbInTransacao Then supRollback()
                Return False
            End If

            ' SELECT @@IDENTITY returns the last identity value generated on the SQL Server
            ' connection, so it has to run right after the INSERT and before any other insert on
            ' that connection.
            glfID = CInt(supValorSQL("SELECT @@IDENTITY ID ", 0, glbDataBaseODBC, "ID", 0))

            ' Runs after glfID is set, so Me already carries the new row's ID when
            ' modLCLIB.MontaLog builds the log text from it. If logging fails, the insert is
            ' rolled back.
            If Not supLogAtualizacao(pMenu, "Inc - " & modLCLIB.MontaLog(Me, enuTipoLog.Grava)) Then
                If glbInTransacao Then supRollback()
                Return False
            End If

            Return True

        Catch ex As Exception

            If glbInTransacao Then supRollback()
            Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Writes only FL_TRANSMITIDO_TCE for the row whose ID is in glfID, then logs the change. glfID
    ''' must already be filled by ExisteRemessa or Inicializar; with 0 the UPDATE targets ID 0.
    ''' </summary>
    Private Function UpdateRemessa(ByVal pMenu) As Boolean

        Try

            Dim lclsSQL As New Text.StringBuilder(String.Empty)
            lclsSQL.Clear()
            lclsSQL.AppendLine(" UPDATE LICITACON_REMESSA SET ")
            lclsSQL.AppendLine(String.Format(" FL_TRANSMITIDO_TCE = {0} ", fugAjustaCampoSQL(glfTransmitidoTCE.ToString, enuContainerDataType.Int, False)))
            lclsSQL.AppendLine(String.Format(" WHERE ID = {0} ", fugAjustaCampoSQL(glfID.ToString, enuContainerDataType.Int, False)))

            If Not supExecutaSQL(lclsSQL.ToString, 512, Nothing) Then
                If glbInTransacao Then supRollback()
                Return False
            End If

            If Not supLogAtualizacao(pMenu, "Alt - " & modLCLIB.MontaLog(Me, enuTipoLog.Grava)) Then
                Return False
            End If

            Return True

        Catch ex As Exception

            If glbInTransacao Then supRollback()
            Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Shows the warning left by AtualizarRemessa, and only for RS. A message that was never set is
    ''' not shown either, since VB string comparison treats Nothing like an empty string.
    ''' </summary>
    Public Sub ExibirMensagemUsuario(pUF As String)

        If pUF = "RS" Then
            If glfMensagemUsuario <> String.Empty Then
                supSMsgBox(glfMensagemUsuario, vbExclamation)
            End If
        End If

    End Sub

    ''' <summary>
    ''' For RS, finds the row with Inicializar and, if it exists, deletes its history, then the row
    ''' itself, then writes an exclusion log. A missing row or any UF other than RS returns True and
    ''' deletes nothing.
    ''' </summary>
    Public Function Excluir(pMenu As Object, pUF As String) As Boolean
        Try

            If pUF = "RS" Then

                If Not Inicializar() Then
                    Return False
                End If

                ' glfID is positive only when Inicializar found a row, because the key-only
                ' constructors leave it at 0.
                If glfID > 0 Then

                    Dim lclsLicitaconHistoricoTransmissaoRemessaDAO As New clsLicitaconHistoricoTransmissaoRemessaDAO()
                    ' History entries are keyed by this remessa ID, so they go first. Otherwise
                    ' history entries would be left pointing at a deleted row.
                    If Not lclsLicitaconHistoricoTransmissaoRemessaDAO.Excluir(glfID) Then
                        If glbInTransacao Then supRollback()
                        Return False
                    End If

                    Dim lclsSQL As New Text.StringBuilder(String.Empty)
                    lclsSQL.Clear()
                    lclsSQL.AppendLine(" DELETE FROM LICITACON_REMESSA ")
                    lclsSQL.AppendLine(String.Format(" WHERE ID = {0} ", fugAjustaCampoSQL(glfID.ToString, enuContainerDataType.Int, False)))

                    If Not supExecutaSQL(lclsSQL.ToString, 512, Nothing) Then
                        If glbInTransacao Then supRollback()
                        Return False
                    End If

                    ' The log is built after the DELETE but from the object's own fields, so the
                    ' deleted ID still appears in Me.
                    If Not supLogAtualizacao(pMenu, "Exc - " & modLCLIB.MontaLog(Me, enuTipoLog.Grava)) Then
                        If glbInTransacao Then supRollback()
                        Return False
                    End If

                End If

            End If

            Return True

        Catch ex As Exception

            If glbInTransacao Then supRollback()
            Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)

            Return False

        End Try
    End Function

#End Region

#Region "Lista"

    ''' <summary>
    ''' Collection of remessa items that the RS or MG queries fill and that are later saved or
    ''' copied into a temporary table. Being nested lets it call the private GravarRemessa of each
    ''' item.
    ''' </summary>
    Public Class clsAS_RS_LicitaConRemessaDAOLista

#Region "Propriedades"

        ''' <summary>
        ''' Created empty by the constructor. Both MontaListaRemessa overloads append to it without
        ''' clearing it, so repeated calls accumulate items.
        ''' </summary>
        Private glfLista As List(Of clsLicitaconRemessaDAO)
        ''' <summary>
        ''' Set only by CriarTabelaTemporaria, so it is empty until that has run.
        ''' </summary>
        Private glfNomeTabelaTemporaria As String

#End Region

#Region "Métodos de Acesso a Propriedade"

        ''' <summary>
        ''' Read-only so that callers can use the table created by GravarRemessaTabelaTemporaria in
        ''' their own SQL without being able to rename it.
        ''' </summary>
        Public ReadOnly Property NomeTabelaTemporaria As String
            Get
                Return glfNomeTabelaTemporaria
            End Get
        End Property

        Public Property Lista() As List(Of clsLicitaconRemessaDAO)
            Get
                Lista = glfLista
            End Get
            Set(ByVal pValue As List(Of clsLicitaconRemessaDAO))
                glfLista = pValue
            End Set
        End Property

#End Region

#Region "Construtor"

        Public Sub New()
            glfLista = New List(Of clsLicitaconRemessaDAO)
        End Sub

#End Region

#Region "Método"

        ''' <summary>
        ''' Saves, for each item that has history entries, the remessa row first and then its
        ''' history under the ID that GravarRemessa produced. Items without history are skipped
        ''' entirely, and the first failure stops the loop with a rollback.
        ''' </summary>
        Public Function Gravar(ByVal pMenu As Object) As Boolean

            Try

                For Each clsRemessa In glfLista

                    ' GravarRemessa has to come before the history save, because it is what fills
                    ' clsRemessa.ID for the history rows.
                    If clsRemessa.ListaHistoricoRemessa.Lista.Count > 0 Then

                        If Not clsRemessa.GravarRemessa(pMenu) Then
                            If glbInTransacao Then supRollback()
                            Return False
                        End If

                    End If

                    If clsRemessa.ListaHistoricoRemessa.Lista.Count > 0 Then

                        ' Uses the same Count test as above, so history is written only for items
                        ' whose remessa row was just saved in this pass.
                        If Not clsRemessa.ListaHistoricoRemessa.Gravar(clsRemessa.ID) Then
                            If glbInTransacao Then supRollback()
                            Return False
                        End If

                    End If

                Next

                Return True

            Catch ex As Exception

                If glbInTransacao Then supRollback()
                Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)

                Return False

            End Try

        End Function

        ''' <summary>
        ''' Saves a single item and its history without the empty-history check, so the remessa row
        ''' is written even when the history list is empty.
        ''' </summary>
        Public Function Gravar(ByVal pMenu As Object, pLicitaconRemessa As clsLicitaconRemessaDAO) As Boolean

            Try

                If Not pLicitaconRemessa.GravarRemessa(pMenu) Then
                    If glbInTransacao Then supRollback()
                    Return False
                End If

                If Not pLicitaconRemessa.ListaHistoricoRemessa.Gravar(pLicitaconRemessa.ID) Then
                    If glbInTransacao Then supRollback()
                    Return False
                End If

                Return True

            Catch ex As Exception

                If glbInTransacao Then supRollback()
                Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)

                Return False

            End Try

        End Function

        ''' <summary>
        ''' Creates a fresh temporary table and inserts one row for each item whose Gerar is -1. A
        ''' list with no selected items leaves an empty table, which still has to be dropped with
        ''' ExcluirTabelaTemporaria.
        ''' </summary>
        Public Function GravarRemessaTabelaTemporaria() As Boolean

            Try

                If Not CriarTabelaTemporaria() Then
                    If glbInTransacao Then supRollback()
                    Return False
                End If

                For Each clsRemessa In glfLista

                    ' -1 is the VB True value the RS queries put in FL_GERAR for rows not yet
                    ' transmitted, and that the MG path always sets.
                    If clsRemessa.Gerar = -1 Then

                        If Not GravarRemessaTabelaTemporaria(clsRemessa.IDProcessoLicitatorio, clsRemessa.IDContrato) Then
                            If glbInTransacao Then supRollback()
                            Return False
                        End If

                    End If

                Next

                Return True

            Catch ex As Exception

                If glbInTransacao Then supRollback()
                Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)

                Return False

            End Try

        End Function

        ''' <summary>
        ''' Inserts one process/contract pair into the table named by glfNomeTabelaTemporaria, which
        ''' CriarTabelaTemporaria must have set beforehand.
        ''' </summary>
        Private Function GravarRemessaTabelaTemporaria(pIDProcessoLicitatorio As Integer, pIDContrato As Integer) As Boolean

            Try

                Dim lclsSQL As New Text.StringBuilder(String.Empty)
                lclsSQL.Clear()

                lclsSQL.AppendLine(String.Format(" INSERT INTO {0} ", glfNomeTabelaTemporaria))
                lclsSQL.AppendLine(" (ID_PROCESSOLICITATORIO, ")
                lclsSQL.AppendLine("  ID_CONTRATO) ")
                lclsSQL.AppendLine(" VALUES ")
                lclsSQL.AppendLine(String.Format(" ( {0} , ", fugAjustaCampoSQL(pIDProcessoLicitatorio.ToString, enuContainerDataType.Int, False)))

                ' A contract ID of 0 is stored as NULL, the same convention LICITACON_REMESSA uses
                ' for process-level rows.
                If pIDContrato = 0 Then
                    lclsSQL.AppendLine(" NULL) ")
                Else
                    lclsSQL.AppendLine(String.Format(" {0} ) ", fugAjustaCampoSQL(pIDContrato.ToString, enuContainerDataType.Int, False)))
                End If

                If Not supExecutaSQL(lclsSQL.ToString, 512, Nothing) Then
                    If glbInTransacao Then supRollback()
                    Return False
                End If

                Return True

            Catch ex As Exception

                If glbInTransacao Then supRollback()
                Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)

                Return False

            End Try

        End Function

        ''' <summary>
        ''' Obtains a table name from RetornaNomeTabelaTemporaria, creates the two-column table and
        ''' indexes it. The name is kept in glfNomeTabelaTemporaria for the later inserts, for
        ''' NomeTabelaTemporaria and for the DROP.
        ''' </summary>
        Private Function CriarTabelaTemporaria() As Boolean

            Try

                Dim lclsSQL As New Text.StringBuilder(String.Empty)

                ' Overwrites any earlier name. A second GravarRemessaTabelaTemporaria therefore
                ' makes the list forget a table created before it.
                glfNomeTabelaTemporaria = RetornaNomeTabelaTemporaria("TABELA_LICITACON_REMESSA")

                lclsSQL.Clear()
                lclsSQL.AppendLine(String.Format(" CREATE TABLE {0} ", glfNomeTabelaTemporaria))
                lclsSQL.AppendLine(" (ID_PROCESSOLICITATORIO INT, ")
                lclsSQL.AppendLine("  ID_CONTRATO INT) ")

                If Not supExecutaSQL(lclsSQL.ToString, 512, Nothing) Then
                    If glbInTransacao Then supRollback()
                    Return False
                End If

                lclsSQL.Clear()
                ' The index covers both columns and is named IX_ followed by the table name. The
                ' ON clause places the table in the dbo schema, so the table name is expected to
                ' be a plain SQL Server identifier.
                lclsSQL.AppendLine(String.Format(" CREATE NONCLUSTERED INDEX [IX_{0}]", glfNomeTabelaTemporaria))
                lclsSQL.AppendLine(String.Format(" ON [dbo].[{0}] ([ID_PROCESSOLICITATORIO], [ID_CONTRATO]) ", glfNomeTabelaTemporaria))

                If Not supExecutaSQL(lclsSQL.ToString, 512, Nothing) Then
                    If glbInTransacao Then supRollback()
                    Return False
                End If

                Return True

            Catch ex As Exception

                If glbInTransacao Then supRollback()
                Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)

                Return False

            End Try

        End Function

        ''' <summary>
        ''' Drops the table whose name CriarTabelaTemporaria stored. It must run after that method,
        ''' since before it the name is empty and the DROP statement is incomplete.
        ''' </summary>
        Public Function ExcluirTabelaTemporaria() As Boolean

            Try

                Dim lclsSQL As New Text.StringBuilder(String.Empty)
                lclsSQL.Clear()

                lclsSQL.AppendLine(String.Format(" DROP TABLE {0} ", glfNomeTabelaTemporaria))

                If Not supExecutaSQL(lclsSQL.ToString, 512, Nothing) Then
                    If glbInTransacao Then supRollback()
                    Return False
                End If

                Return True

            Catch ex As Exception

                If glbInTransacao Then supRollback()
                Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)

                Return False

            End Try

        End Function

        ''' <summary>
        ''' RS list builder. Depending on pListarProcessosContratos, it runs the query for items
        ''' without a closing-type event, the query for items with one, or both, appending every
        ''' result row to glfLista. pListarEncerramentoTransmissao is used only by the second query.
        ''' </summary>
        Public Function MontaListaRemessa(pLayoutTCE As clsAS_LayoutTCE, _
                                          pPKIDModalidadeTCE As Integer, _
                                          pAnoProcesso As Short, pNumeroProcesso As Integer, _
                                          pCodigoPais As Short, pCodigoUF As Short, _
                                          pListarProcessosContratos As enuListarProcessosContratos, _
                                          pListarEncerramentoTransmissao As enuSituacaoEncerramentoTransmissao) As Boolean

            Dim lrecConsulta As DAORecordset

            Try

                Dim lclsSQL As New Text.StringBuilder(String.Empty)

                If pListarProcessosContratos = enuListarProcessosContratos.EmAndamento Or pListarProcessosContratos = enuListarProcessosContratos.Todos Then

                    If Not supConsultaSQL(RetornaSQLProcessosContratosSemEventoEncerramento(pLayoutTCE, pPKIDModalidadeTCE, pAnoProcesso, pNumeroProcesso, pCodigoPais, pCodigoUF).ToString, 0, glbDataBaseODBC, lrecConsulta) Then
                        lrecConsulta.Close()
                        Return False
                    End If

                    If Not AdicionarListaRemessa(lrecConsulta) Then
                        lrecConsulta.Close()
                        Return False
                    End If

                    lrecConsulta.Close()

                End If

                ' The same optional filters go to this query, plus the transmission-state choice
                ' that decides how LICITACON_REMESSA is joined.
                If pListarProcessosContratos = enuListarProcessosContratos.ComEventoEncerramento Or pListarProcessosContratos = enuListarProcessosContratos.Todos Then

                    If Not supConsultaSQL(RetornaSQLProcessosContratosComEventoEncerramento(pLayoutTCE, pPKIDModalidadeTCE, pAnoProcesso, pNumeroProcesso, pCodigoPais, pCodigoUF, pListarEncerramentoTransmissao).ToString, 0, glbDataBaseODBC, lrecConsulta) Then
                        lrecConsulta.Close()
                        Return False
                    End If

                    If Not AdicionarListaRemessa(lrecConsulta) Then
                        lrecConsulta.Close()
                        Return False
                    End If

                    lrecConsulta.Close()

                End If

                Return True

            Catch ex As Exception

                Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)

                Return False

            End Try

        End Function

        ''' <summary>
        ''' Retorna os processos que ainda não foram transmitidos para o TCE MG.
        ''' </summary>
        ''' <param name="pLayoutTCE"></param>
        ''' <param name="pPKIDModalidadeTCE"></param>
        ''' <param name="pAnoProcesso"></param>
        ''' <param name="pNumeroProcesso"></param>
        ''' <param name="pCodigoPais"></param>
        ''' <param name="pCodigoUF"></param>
        ''' <returns></returns>
        Public Function MontaListaRemessa(pLayoutTCE As clsAS_LayoutTCE, _
                                          pPKIDModalidadeTCE As Integer, _
                                          pAnoProcesso As Short, _
                                          pNumeroProcesso As Integer, _
                                          pCodigoPais As Short, _
                                          pCodigoUF As Short) As Boolean

            Dim lrecConsulta As DAORecordset

            Try

                ' Runs one fixed publication query and appends one item per row through
                ' AdicionarListaRemessaTceMG, adding to whatever glfLista already holds.
                If Not supConsultaSQL(_retornaSQLProcessosTransmissaoPendente(), 0, glbDataBaseODBC, lrecConsulta) Then
                    lrecConsulta.Close()
                    Return False
                End If

                If Not AdicionarListaRemessaTceMG(lrecConsulta) Then
                    lrecConsulta.Close()
                    Return False
                End If

                lrecConsulta.Close()

                Return True

            Catch ex As Exception

                Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)

                Return False

            End Try

        End Function

        ''' <summary>
        ''' Turns each row of an RS query into an item. For every row it loads that remessa's
        ''' history first, then builds the item with the twenty-argument constructor and moves to
        ''' the next row. The walk stops with False as soon as a history list comes back as Nothing.
        ''' </summary>
        Private Function AdicionarListaRemessa(pConsulta As DAORecordset) As Boolean

            Try

                Do While Not pConsulta.EOF

                    Dim lclsLicitaconHistoricoTransmissao As List(Of clsLicitaconHistoricoTransmissaoRemessaDAO)
                    ' ID_LICITACON_REMESSA is 0 for processes or contracts that have no remessa
                    ' row yet, through COALESCE(LR.ID, 0). In that case the history lookup is
                    ' asked for remessa 0.
                    lclsLicitaconHistoricoTransmissao = New clsLicitaconHistoricoTransmissaoRemessaDAO.clsAS_RS_LicitaConHistoricoRemessaDAOLista().RetornaListaHistoricoRemessa(CInt(pConsulta.Fields("ID_LICITACON_REMESSA").Value))

                    If lclsLicitaconHistoricoTransmissao Is Nothing Then
                        Return False
                    End If

                    ' Each column name here must match an alias in both RS SQL builders. The
                    ' CShort, CInt, CStr and CDate conversions throw on DBNull, which is why the
                    ' queries supply 0 through COALESCE or literals for the remessa and contract
                    ' columns of process rows.
                    glfLista.Add(New clsLicitaconRemessaDAO(CInt(pConsulta.Fields("ID_LICITACON_REMESSA").Value), _
                                                            CShort(pConsulta.Fields("GRUPO_LEIAUTE").Value), _
                                                            CShort(pConsulta.Fields("cdUnidadeGestora").Value), _
                                                            CShort(pConsulta.Fields("dtAnoProcesso").Value), _
                                                            CInt(pConsulta.Fields("nrProcesso").Value), _
                                                            CInt(pConsulta.Fields("nrModalidade").Value), _
                                                            CShort(pConsulta.Fields("dtAnoInstrumentoContratual").Value), _
                                                            CInt(pConsulta.Fields("nrInstrumentoContratual").Value), _
                                                            CStr(pConsulta.Fields("DS_MODALIDADE_TCE").Value), _
                                                            CStr(pConsulta.Fields("CD_FASE_TCE").Value), _
                                                            CStr(pConsulta.Fields("DS_FASE_TCE").Value), _
                                                            CStr(pConsulta.Fields("CD_TIPO_EVENTO_TCE").Value), _
                                                            CStr(pConsulta.Fields("DS_TIPO_EVENTO_TCE").Value), _
                                                            CDate(pConsulta.Fields("DT_EVENTO").Value), _
                                                            CInt(pConsulta.Fields("QUANTIDADE_DIAS").Value), _
                                                            CShort(pConsulta.Fields("FL_TRANSMITIDO_TCE").Value), _
                                                            CShort(pConsulta.Fields("FL_GERAR").Value), _
                                                            CInt(pConsulta.Fields("ID_PROCESSOLICITATORIO").Value), _
                                                            CInt(pConsulta.Fields("ID_CONTRATO").Value), _
                                                            lclsLicitaconHistoricoTransmissao))

                    ' Cleared so that the next row cannot reuse the previous row's history list by
                    ' accident.
                    lclsLicitaconHistoricoTransmissao = Nothing

                    pConsulta.MoveNext()

                Loop

                pConsulta.Close()

                Return True

            Catch ex As Exception

                Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)

                Return False

            End Try

        End Function

        ''' <summary>
        ''' Adiciona os processos que não foram enviados ao tce mg na lista de remessa.
        ''' </summary>
        ''' <param name="pConsulta"></param>
        ''' <returns></returns>
        Private Function AdicionarListaRemessaTceMG(pConsulta As DAORecordset) As Boolean

            Try

                Do While Not pConsulta.EOF

                    Dim lclsLicitaconHistoricoTransmissao As List(Of clsLicitaconHistoricoTransmissaoRemessaDAO)
                    ' MG items have no remessa row, so the history is requested for remessa ID 0.
                    lclsLicitaconHistoricoTransmissao = New clsLicitaconHistoricoTransmissaoRemessaDAO.clsAS_RS_LicitaConHistoricoRemessaDAOLista().RetornaListaHistoricoRemessa(0)

                    If lclsLicitaconHistoricoTransmissao Is Nothing Then
                        Return False
                    End If

                    ' Defaults used when the row has no publication date: this fixed default date
                    ' and a deadline of 0.
                    Dim vDataPublicacao As New Date(1899, 12, 30)
                    Dim vPrazo As Integer = 0

                    ' The date and the deadline are computed only when the DATA_PUBLICACAO field
                    ' converts to a non-empty string.
                    If CStr(pConsulta.Fields("DATA_PUBLICACAO").Value) <> String.Empty Then
                        vDataPublicacao = CDate(pConsulta.Fields("DATA_PUBLICACAO").Value)
                        ' DateDiff6 with "d" counts whole days from Today to the publication date.
                        ' A publication 15 days ahead gives 15, and one 3 days ago gives -3.
                        vPrazo = CInt(VB6VariantMethods.DateDiff6("d", Today, vDataPublicacao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
                    End If

                    ' The positional arguments 0 and -1 are TransmitidoTCE and Gerar, so every MG
                    ' item starts as not transmitted and selected for generation.
                    glfLista.Add(New clsLicitaconRemessaDAO(CShort(pConsulta.Fields("CODIGO_UNIDADE_GESTORA").Value),
                                                            CShort(pConsulta.Fields("ANO_PROCESSO").Value), CInt(pConsulta.Fields("NUMERO_PROCESSO").Value),
                                                            CInt(pConsulta.Fields("NUMERO_MODALIDADE").Value), CStr(pConsulta.Fields("DESCRICAO_MODALIDADE").Value),
                                                            CStr(pConsulta.Fields("TIPO_ORGAO").Value), CStr(pConsulta.Fields("NOME_ORGAO").Value),
                                                            CStr(pConsulta.Fields("TIPO_PUBLICACAO").Value), vDataPublicacao, vPrazo,
                                                            0, -1,
                                                            CInt(pConsulta.Fields("ID_PROCESSO_LICITATORIO").Value), lclsLicitaconHistoricoTransmissao))

                    lclsLicitaconHistoricoTransmissao = Nothing

                    pConsulta.MoveNext()

                Loop

                pConsulta.Close()

                Return True

            Catch ex As Exception

                Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)

                Return False

            End Try

        End Function

#Region "SQL"

        ''' <summary>
        ''' Builds the UNION query for items whose latest relevant event is not of the closing
        ''' kinds. Process rows (GRUPO_LEIAUTE 1) exclude seven listed event codes, contract rows
        ''' (GRUPO_LEIAUTE 2) exclude 'CON'. Each side also drops any process or contract that has
        ''' ever had one of its excluded codes.
        ''' </summary>
        Private Function RetornaSQLProcessosContratosSemEventoEncerramento(pLayoutTCE As clsAS_LayoutTCE, _
                                                                           pPKIDModalidadeTCE As Integer, _
                                                                           pAnoProcesso As Short, _
                                                                           pNumeroProcesso As Integer, _
                                                                           pCodigoPais As Short, _
                                                                           pCodigoUF As Short) As Text.StringBuilder

            Dim lclsSQL As New Text.StringBuilder(String.Empty)

            ' GRUPO_LEIAUTE is the literal 1 built with CStr, and the contract columns are literal
            ' 0 below. This lets process rows share one column layout with contract rows and fill
            ' the constructor's contract arguments with 0.
            lclsSQL.AppendLine(" SELECT " & CStr(1) & " AS GRUPO_LEIAUTE, PRS.cdUnidadeGestora, PRS.dtAnoProcesso, PRS.nrProcesso, PRS.nrModalidade, MT.DS_MODALIDADE_TCE, ")
            lclsSQL.AppendLine("        0 AS dtAnoInstrumentoContratual, 0 AS nrInstrumentoContratual, PRS.ID_PROCESSOLICITATORIO, 0 AS ID_CONTRATO, COALESCE(LR.ID, 0) AS ID_LICITACON_REMESSA, ")
            ' FL_GERAR inverts the transmitted flag. No remessa row or a flag of 0 gives FL_GERAR
            ' -1 (selected); a stored flag of -1 gives FL_GERAR 0.
            lclsSQL.AppendLine("        COALESCE(LR.FL_TRANSMITIDO_TCE, 0) AS FL_TRANSMITIDO_TCE, CASE COALESCE(LR.FL_TRANSMITIDO_TCE, 0) WHEN 0 THEN -1 ELSE 0 END AS FL_GERAR, E.CD_FASE_TCE, ")
            lclsSQL.AppendLine("        E.DS_FASE_TCE, E.DT_EVENTO, E.QUANTIDADE_DIAS, E.CD_TIPO_EVENTO_TCE, E.DS_TIPO_EVENTO_TCE ")
            lclsSQL.AppendLine(" FROM DATAVIEW_PROCESSOLICITATORIO_RS PRS ")
            lclsSQL.AppendLine(" INNER JOIN PROCESSOLICITATORIO_COMPLEMENTO PC ON PC.DT_ANO_PROCESSO = PRS.dtAnoProcesso ")
            lclsSQL.AppendLine("                                              AND PC.CD_TIPO_PROCESSO = PRS.cdTipoProcesso ")
            lclsSQL.AppendLine("                                              AND PC.NR_PROCESSO = PRS.nrProcesso ")
            ' Matches the MODALIDADE row whose type and every listed flag equal the process's
            ' values. This reaches the MODALIDADE_TCE description and the FK_MODALIDADE_TCE filter
            ' further down.
            lclsSQL.AppendLine(" INNER JOIN MODALIDADE MO ON MO.CD_TIPO_PROCESSO = PRS.cdTipoProcesso ")
            lclsSQL.AppendLine("                         AND MO.CD_TIPO_MODALIDADE = PRS.cdTipoModalidade ")
            lclsSQL.AppendLine("                         AND MO.FL_CREDENCIAMENTO = PRS.inCredenciamento ")
            lclsSQL.AppendLine("                         AND MO.FL_REGISTRO_PRECO = PRS.inRegistroPreco ")
            lclsSQL.AppendLine("                         AND MO.FL_PREGAO_ELETRONICO = PRS.inPregaoEletronico ")
            lclsSQL.AppendLine("                         AND MO.FL_CONCESSAO = PRS.idConcessao ")
            lclsSQL.AppendLine("                         AND MO.FL_ELETRONICA = PC.IN_ELETRONICA ")
            lclsSQL.AppendLine("                         AND MO.ID_LEI_LICITACAO = PRS.ID_LEI_LICITACAO ")
            lclsSQL.AppendLine(" INNER JOIN MODALIDADE_TCE MT ON MT.PKID = MO.FK_MODALIDADE_TCE ")
            ' LEFT JOIN keeps processes that have no remessa row yet. ID_CONTRATO IS NULL
            ' restricts the match to the process-level row, never one of its contracts.
            lclsSQL.AppendLine(" LEFT JOIN LICITACON_REMESSA LR ON(LR.ID_PROCESSOLICITATORIO = PRS.ID_PROCESSOLICITATORIO ")
            lclsSQL.AppendLine("                               AND LR.ID_CONTRATO IS NULL) ")
            ' Derived table E supplies exactly the one event chosen by the TOP 1 subquery for each
            ' process. QUANTIDADE_DIAS is the number of days from that event to the current server
            ' date.
            lclsSQL.AppendLine(" INNER JOIN (SELECT FT1.CD_FASE_TCE, FT1.DS_FASE_TCE, E1.DT_EVENTO, DATEDIFF (DAY , E1.DT_EVENTO, GETDATE()) AS QUANTIDADE_DIAS, ")
            lclsSQL.AppendLine("                    TET1.CD_TIPO_EVENTO_TCE, TET1.DS_TIPO_EVENTO_TCE, E1.DT_ANO_PROCESSO, E1.CD_TIPO_PROCESSO, E1.NR_PROCESSO ")
            lclsSQL.AppendLine("             FROM EVENTO E1 ")
            lclsSQL.AppendLine("             INNER JOIN FASE_TCE FT1 ON(FT1.PKID = E1.FK_FASE_TCE) ")
            lclsSQL.AppendLine("             INNER JOIN TIPO_EVENTO_TCE TET1 ON(TET1.PKID = E1.FK_TIPO_EVENTO_TCE) ")
            lclsSQL.AppendLine("             WHERE TET1.CD_PAIS = " & fugAjustaCampoSQL(pCodigoPais.ToString, enuContainerDataType.Int, False))
            lclsSQL.AppendLine("               AND TET1.CD_UF = " & fugAjustaCampoSQL(pCodigoUF.ToString, enuContainerDataType.Int, False))
            lclsSQL.AppendLine("               AND TET1.FL_TIPO_EVENTO_CONTRATO = 0 ")
            ' Picks the latest event of the process by DT_EVENTO and breaks ties by the higher
            ' SQ_EVENTO. For two events on the same day with sequences 3 and 4, the one with
            ' sequence 4 wins.
            lclsSQL.AppendLine("               AND E1.PKID = (SELECT TOP 1 E2.PKID ")
            lclsSQL.AppendLine("                              FROM EVENTO E2 ")
            lclsSQL.AppendLine("                              INNER JOIN FASE_TCE FT2 ON(FT2.PKID = E2.FK_FASE_TCE) ")
            lclsSQL.AppendLine("                              INNER JOIN TIPO_EVENTO_TCE TET2 ON(TET2.PKID = E2.FK_TIPO_EVENTO_TCE) ")
            lclsSQL.AppendLine("                              WHERE TET2.CD_PAIS = " & fugAjustaCampoSQL(pCodigoPais.ToString, enuContainerDataType.Int, False))
            lclsSQL.AppendLine("                                AND TET2.CD_UF = " & fugAjustaCampoSQL(pCodigoUF.ToString, enuContainerDataType.Int, False))
            lclsSQL.AppendLine("                                AND TET2.FL_TIPO_EVENTO_CONTRATO = 0 ")
            ' Among the candidates only events outside the seven listed codes count. Filtering by
            ' country and UF keeps event types of other jurisdictions out.
            lclsSQL.AppendLine("                                AND TET2.CD_TIPO_EVENTO_TCE NOT IN('AND', 'ANO', 'EFC', 'EFH', 'EFI', 'ENC', 'REO') ")
            ' Removes a process entirely once any of the seven codes appears anywhere in its
            ' history, whatever the date. Such processes are listed only by the "with closing
            ' event" query.
            lclsSQL.AppendLine("                                AND NOT EXISTS(SELECT TET3.PKID ")
            lclsSQL.AppendLine("                                               FROM EVENTO E3 ")
            lclsSQL.AppendLine("                                               INNER JOIN TIPO_EVENTO_TCE TET3 ON(TET3.PKID = E3.FK_TIPO_EVENTO_TCE) ")
            lclsSQL.AppendLine("                                               WHERE TET3.CD_PAIS = " & fugAjustaCampoSQL(pCodigoPais.ToString, enuContainerDataType.Int, False))
            lclsSQL.AppendLine("                                                 AND TET3.CD_UF = " & fugAjustaCampoSQL(pCodigoUF.ToString, enuContainerDataType.Int, False))
            lclsSQL.AppendLine("                                                 AND TET3.FL_TIPO_EVENTO_CONTRATO = 0 ")
            lclsSQL.AppendLine("                                                 AND E3.DT_ANO_PROCESSO = E2.DT_ANO_PROCESSO ")
            lclsSQL.AppendLine("                                                 AND E3.CD_TIPO_PROCESSO = E2.CD_TIPO_PROCESSO ")
            lclsSQL.AppendLine("                                                 AND E3.NR_PROCESSO = E2.NR_PROCESSO ")
            lclsSQL.AppendLine("                                                 AND TET3.CD_TIPO_EVENTO_TCE IN('AND', 'ANO', 'EFC', 'EFH', 'EFI', 'ENC', 'REO')) ")
            lclsSQL.AppendLine("                                AND E2.DT_ANO_PROCESSO = E1.DT_ANO_PROCESSO ")
            lclsSQL.AppendLine("                                AND E2.CD_TIPO_PROCESSO = E1.CD_TIPO_PROCESSO ")
            lclsSQL.AppendLine("                                AND E2.NR_PROCESSO = E1.NR_PROCESSO ")
            lclsSQL.AppendLine("                              ORDER BY E2.DT_EVENTO DESC, E2.SQ_EVENTO DESC)) AS E ON(E.DT_ANO_PROCESSO = PRS.dtAnoProcesso ")
            lclsSQL.AppendLine("                                                                                  AND E.CD_TIPO_PROCESSO = PRS.cdTipoProcesso ")
            lclsSQL.AppendLine("                                                                                  AND E.NR_PROCESSO = PRS.nrProcesso) ")
            ' fugWhereSQLPadraoRS supplies the WHERE clause from the layout's generation period,
            ' management unit and dispensation setting. The optional filters below are appended
            ' after it as AND conditions.
            lclsSQL.AppendLine(fugWhereSQLPadraoRS(pLayoutTCE.DtInicialGeracao, pLayoutTCE.DtFinalGeracao, CInt(pLayoutTCE.IdUG), pLayoutTCE.GerarProcessosDeDispensa, False, True))

            ' Each optional filter is added only when its argument is positive, so 0 means "no
            ' filter" for modality, year and number.
            If pPKIDModalidadeTCE > 0 Then
                lclsSQL.AppendLine("  AND MO.FK_MODALIDADE_TCE = " & fugAjustaCampoSQL(pPKIDModalidadeTCE.ToString, enuContainerDataType.Int, False))
            End If

            If pAnoProcesso > 0 Then
                lclsSQL.AppendLine("  AND PRS.dtAnoProcesso = " & fugAjustaCampoSQL(pAnoProcesso.ToString, enuContainerDataType.Int, False))
            End If

            If pNumeroProcesso > 0 Then
                lclsSQL.AppendLine("  AND PRS.nrProcesso = " & fugAjustaCampoSQL(pNumeroProcesso.ToString, enuContainerDataType.Int, False))
            End If

            ' UNION drops rows that are identical in both branches, and it requires both SELECT
            ' lists to keep the same column count, order and compatible types.
            lclsSQL.AppendLine(" UNION ")

            ' Contract-level half. Each contract row is tied to its process through
            ' InstrumentoContratual and carries the contract's own year, number and PKID.
            lclsSQL.AppendLine(" SELECT " & CStr(2) & " AS GRUPO_LEIAUTE, PRS.cdUnidadeGestora, PRS.dtAnoProcesso, PRS.nrProcesso, PRS.nrModalidade, MT.DS_MODALIDADE_TCE, ")
            lclsSQL.AppendLine("        C.dtAnoInstrumentoContratual, C.nrInstrumentoContratual, PRS.ID_PROCESSOLICITATORIO, C.PKID AS ID_CONTRATO, COALESCE(LR.ID, 0) AS ID_LICITACON_REMESSA, ")
            lclsSQL.AppendLine("        COALESCE(LR.FL_TRANSMITIDO_TCE, 0) AS FL_TRANSMITIDO_TCE, CASE COALESCE(LR.FL_TRANSMITIDO_TCE, 0) WHEN 0 THEN -1 ELSE 0 END AS FL_GERAR, E.CD_FASE_TCE,  ")
            lclsSQL.AppendLine("        E.DS_FASE_TCE, E.DT_EVENTO, E.QUANTIDADE_DIAS, E.CD_TIPO_EVENTO_TCE, E.DS_TIPO_EVENTO_TCE ")
            lclsSQL.AppendLine(" FROM CONTRATO C ")
            lclsSQL.AppendLine(" INNER JOIN InstrumentoContratual IC ON IC.dtAnoInstrumentoContratual = C.dtAnoInstrumentoContratual ")
            ' Only instruments of type Contrato are joined, and the event join below uses the same
            ' enum value.
            lclsSQL.AppendLine("                                    AND IC.tpInstrumentoContratual = " & CInt(enuTipoInstrumentoContratual.Contrato))
            lclsSQL.AppendLine("                                    AND IC.nrInstrumentoContratual = C.nrInstrumentoContratual ")
            lclsSQL.AppendLine("                                    AND IC.cdUnidadeGestora = C.cdUnidadeGestora ")
            lclsSQL.AppendLine(" INNER JOIN DATAVIEW_PROCESSOLICITATORIO_RS PRS ON PRS.dtAnoProcesso = IC.dtAnoProcesso ")
            lclsSQL.AppendLine("                                               AND PRS.cdTipoProcesso = IC.cdTipoProcesso ")
            lclsSQL.AppendLine("                                               AND PRS.nrProcesso = IC.nrProcesso ")
            lclsSQL.AppendLine(" INNER JOIN PROCESSOLICITATORIO_COMPLEMENTO PC ON PC.DT_ANO_PROCESSO = PRS.dtAnoProcesso ")
            lclsSQL.AppendLine("                                              AND PC.CD_TIPO_PROCESSO = PRS.cdTipoProcesso ")
            lclsSQL.AppendLine("                                              AND PC.NR_PROCESSO = PRS.nrProcesso ")
            lclsSQL.AppendLine(" INNER JOIN MODALIDADE MO ON MO.CD_TIPO_PROCESSO = PRS.cdTipoProcesso ")
            lclsSQL.AppendLine("                         AND MO.CD_TIPO_MODALIDADE = PRS.cdTipoModalidade ")
            lclsSQL.AppendLine("                         AND MO.FL_CREDENCIAMENTO = PRS.inCredenciamento ")
            lclsSQL.AppendLine("                         AND MO.FL_REGISTRO_PRECO = PRS.inRegistroPreco ")
            lclsSQL.AppendLine("                         AND MO.FL_PREGAO_ELETRONICO = PRS.inPregaoEletronico ")
            lclsSQL.AppendLine("                         AND MO.FL_CONCESSAO = PRS.idConcessao ")
            lclsSQL.AppendLine("                         AND MO.FL_ELETRONICA = PC.IN_ELETRONICA ")
            lclsSQL.AppendLine("                         AND MO.ID_LEI_LICITACAO = PRS.ID_LEI_LICITACAO ")
            lclsSQL.AppendLine(" INNER JOIN MODALIDADE_TCE MT ON MT.PKID = MO.FK_MODALIDADE_TCE ")
            lclsSQL.AppendLine(" LEFT JOIN LICITACON_REMESSA LR ON(LR.ID_PROCESSOLICITATORIO = PRS.ID_PROCESSOLICITATORIO ")
            ' The remessa row is matched by both process ID and contract PKID, so every contract
            ' has its own transmission flag.
            lclsSQL.AppendLine("                               AND LR.ID_CONTRATO = C.PKID) ")
            lclsSQL.AppendLine(" INNER JOIN (SELECT FT1.CD_FASE_TCE, FT1.DS_FASE_TCE, E1.DT_EVENTO, DATEDIFF (DAY , E1.DT_EVENTO, GETDATE()) AS QUANTIDADE_DIAS, ")
            lclsSQL.AppendLine("                    TET1.CD_TIPO_EVENTO_TCE, TET1.DS_TIPO_EVENTO_TCE, E1.DT_ANO_PROCESSO, E1.CD_TIPO_PROCESSO, E1.NR_PROCESSO, ")
            lclsSQL.AppendLine("                    E1.DT_ANO_INSTRUMENTO_CONTRATUAL, E1.TP_INSTRUMENTO_CONTRATUAL, E1.NR_INSTRUMENTO_CONTRATUAL, E1.CD_UNIDADE_GESTORA ")
            lclsSQL.AppendLine("             FROM EVENTO E1 ")
            lclsSQL.AppendLine("             INNER JOIN FASE_TCE FT1 ON(FT1.PKID = E1.FK_FASE_TCE) ")
            lclsSQL.AppendLine("             INNER JOIN TIPO_EVENTO_TCE TET1 ON(TET1.PKID = E1.FK_TIPO_EVENTO_TCE) ")
            lclsSQL.AppendLine("             WHERE TET1.CD_PAIS = " & fugAjustaCampoSQL(pCodigoPais.ToString, enuContainerDataType.Int, False))
            lclsSQL.AppendLine("               AND TET1.CD_UF = " & fugAjustaCampoSQL(pCodigoUF.ToString, enuContainerDataType.Int, False))
            ' Contract rows use only event types marked for contracts (-1), while process rows use
            ' those marked 0.
            lclsSQL.AppendLine("               AND TET1.FL_TIPO_EVENTO_CONTRATO = -1 ")
            lclsSQL.AppendLine("               AND E1.PKID = (SELECT TOP 1 E2.PKID ")
            lclsSQL.AppendLine("                              FROM EVENTO E2 ")
            lclsSQL.AppendLine("                              INNER JOIN FASE_TCE FT2 ON(FT2.PKID = E2.FK_FASE_TCE) ")
            lclsSQL.AppendLine("                              INNER JOIN TIPO_EVENTO_TCE TET2 ON(TET2.PKID = E2.FK_TIPO_EVENTO_TCE) ")
            lclsSQL.AppendLine("                              WHERE TET2.CD_PAIS = " & fugAjustaCampoSQL(pCodigoPais.ToString, enuContainerDataType.Int, False))
            lclsSQL.AppendLine("                                AND TET2.CD_UF = " & fugAjustaCampoSQL(pCodigoUF.ToString, enuContainerDataType.Int, False))
            lclsSQL.AppendLine("                                AND TET2.FL_TIPO_EVENTO_CONTRATO = -1 ")
            ' The latest contract event must not be 'CON', and the NOT EXISTS below removes
            ' contracts that have any 'CON' event at all.
            lclsSQL.AppendLine("                                AND TET2.CD_TIPO_EVENTO_TCE NOT IN('CON') ")
            ' The contract's events are matched on the full instrument key (process year, type and
            ' number, plus instrument year, type, number and management unit), so events of
            ' another contract of the same process are not counted.
            lclsSQL.AppendLine("                                AND NOT EXISTS(SELECT TET3.PKID ")
            lclsSQL.AppendLine("                                               FROM EVENTO E3 ")
            lclsSQL.AppendLine("                                               INNER JOIN TIPO_EVENTO_TCE TET3 ON(TET3.PKID = E3.FK_TIPO_EVENTO_TCE) ")
            lclsSQL.AppendLine("                                               WHERE TET3.CD_PAIS = " & fugAjustaCampoSQL(pCodigoPais.ToString, enuContainerDataType.Int, False))
            lclsSQL.AppendLine("                                                 AND TET3.CD_UF = " & fugAjustaCampoSQL(pCodigoUF.ToString, enuContainerDataType.Int, False))
            lclsSQL.AppendLine("                                                 AND TET3.FL_TIPO_EVENTO_CONTRATO = -1 ")
            lclsSQL.AppendLine("                                                 AND TET3.CD_TIPO_EVENTO_TCE IN('CON') ")
            lclsSQL.AppendLine("                                                 AND E3.DT_ANO_PROCESSO = E2.DT_ANO_PROCESSO ")
            lclsSQL.AppendLine("                                                 AND E3.CD_TIPO_PROCESSO = E2.CD_TIPO_PROCESSO ")
            lclsSQL.AppendLine("                                                 AND E3.NR_PROCESSO = E2.NR_PROCESSO ")
            lclsSQL.AppendLine("                                                 AND E3.DT_ANO_INSTRUMENTO_CONTRATUAL = E2.DT_ANO_INSTRUMENTO_CONTRATUAL ")
            lclsSQL.AppendLine("                                                 AND E3.TP_INSTRUMENTO_CONTRATUAL = E2.TP_INSTRUMENTO_CONTRATUAL ")
            lclsSQL.AppendLine("                                                 AND E3.NR_INSTRUMENTO_CONTRATUAL = E2.NR_INSTRUMENTO_CONTRATUAL ")
            lclsSQL.AppendLine("                                                 AND E3.CD_UNIDADE_GESTORA = E2.CD_UNIDADE_GESTORA) ")
            lclsSQL.AppendLine("                                AND E2.DT_ANO_PROCESSO = E1.DT_ANO_PROCESSO ")
            lclsSQL.AppendLine("                                AND E2.CD_TIPO_PROCESSO = E1.CD_TIPO_PROCESSO ")
            lclsSQL.AppendLine("                                AND E2.NR_PROCESSO = E1.NR_PROCESSO ")
            lclsSQL.AppendLine("                                AND E2.DT_ANO_INSTRUMENTO_CONTRATUAL = E1.DT_ANO_INSTRUMENTO_CONTRATUAL ")
            lclsSQL.AppendLine("                                AND E2.TP_INSTRUMENTO_CONTRATUAL = E1.TP_INSTRUMENTO_CONTRATUAL ")
            lclsSQL.AppendLine("                                AND E2.NR_INSTRUMENTO_CONTRATUAL = E1.NR_INSTRUMENTO_CONTRATUAL ")
            lclsSQL.AppendLine("                                AND E2.CD_UNIDADE_GESTORA = E1.CD_UNIDADE_GESTORA ")
            lclsSQL.AppendLine("                              ORDER BY E2.DT_EVENTO DESC, E2.SQ_EVENTO DESC)) AS E ON(E.DT_ANO_PROCESSO = PRS.dtAnoProcesso ")
            lclsSQL.AppendLine("                                                                                  AND E.CD_TIPO_PROCESSO = PRS.cdTipoProcesso ")
            lclsSQL.AppendLine("                                                                                  AND E.NR_PROCESSO = PRS.nrProcesso ")
            lclsSQL.AppendLine("                                                                                  AND E.DT_ANO_INSTRUMENTO_CONTRATUAL = C.dtAnoInstrumentoContratual ")
            lclsSQL.AppendLine("                                                                                  AND E.TP_INSTRUMENTO_CONTRATUAL = " & CInt(enuTipoInstrumentoContratual.Contrato))
            lclsSQL.AppendLine("                                                                                  AND E.NR_INSTRUMENTO_CONTRATUAL = C.nrInstrumentoContratual ")
            lclsSQL.AppendLine("                                                                                  AND E.CD_UNIDADE_GESTORA = C.cdUnidadeGestora) ")
            ' The contract variant of the standard filter takes the instrument type, so both
            ' halves apply the same period and unit settings to their own tables.
            lclsSQL.AppendLine(fugWhereSQLPadraoContratoRS(pLayoutTCE.DtInicialGeracao, pLayoutTCE.DtFinalGeracao, CInt(pLayoutTCE.IdUG), pLayoutTCE.GerarProcessosDeDispensa, False, enuTipoInstrumentoContratual.Contrato))

            If pPKIDModalidadeTCE > 0 Then
                lclsSQL.AppendLine("  AND MO.FK_MODALIDADE_TCE = " & fugAjustaCampoSQL(pPKIDModalidadeTCE.ToString, enuContainerDataType.Int, False))
            End If

            If pAnoProcesso > 0 Then
                lclsSQL.AppendLine("  AND PRS.dtAnoProcesso = " & fugAjustaCampoSQL(pAnoProcesso.ToString, enuContainerDataType.Int, False))
            End If

            If pNumeroProcesso > 0 Then
                lclsSQL.AppendLine("  AND PRS.nrProcesso = " & fugAjustaCampoSQL(pNumeroProcesso.ToString, enuContainerDataType.Int, False))
            End If

            ' This ORDER BY applies to the whole UNION, which is why the instrument columns are
            ' named without an alias. Process rows carry 0 for them, so within a process the
            ' process row sorts before its contracts.
            lclsSQL.AppendLine(" ORDER BY PRS.dtAnoProcesso, PRS.nrProcesso, dtAnoInstrumentoContratual, nrInstrumentoContratual ")

            Return lclsSQL

        End Function

        ''' <summary>
        ''' Builds the mirror of the query above: items whose latest relevant event is one of the
        ''' seven listed codes (process rows) or 'CON' (contract rows).
        ''' pSituacaoEncerramentoTransmissao can narrow the result to rows already marked closed or
        ''' to rows still pending.
        ''' </summary>
        Private Function RetornaSQLProcessosContratosComEventoEncerramento(pLayoutTCE As clsAS_LayoutTCE, _
                                                                           pPKIDModalidadeTCE As Integer, _
                                                                           pAnoProcesso As Short, _
                                                                           pNumeroProcesso As Integer, _
                                                                           pCodigoPais As Short, _
                                                                           pCodigoUF As Short, _
                                                                           pSituacaoEncerramentoTransmissao As enuSituacaoEncerramentoTransmissao) As Text.StringBuilder


            Dim lclsSQL As New Text.StringBuilder(String.Empty)

            lclsSQL.AppendLine(" SELECT " & CStr(1) & " AS GRUPO_LEIAUTE, PRS.cdUnidadeGestora, PRS.dtAnoProcesso, PRS.nrProcesso, PRS.nrModalidade, MT.DS_MODALIDADE_TCE, ")
            lclsSQL.AppendLine("        0 AS dtAnoInstrumentoContratual, 0 AS nrInstrumentoContratual, PRS.ID_PROCESSOLICITATORIO, 0 AS ID_CONTRATO, COALESCE(LR.ID, 0) AS ID_LICITACON_REMESSA, ")
            lclsSQL.AppendLine("        COALESCE(LR.FL_TRANSMITIDO_TCE, 0) AS FL_TRANSMITIDO_TCE, CASE COALESCE(LR.FL_TRANSMITIDO_TCE, 0) WHEN 0 THEN -1 ELSE 0 END AS FL_GERAR, E.CD_FASE_TCE, ")
            lclsSQL.AppendLine("        E.DS_FASE_TCE, E.DT_EVENTO, E.QUANTIDADE_DIAS, E.CD_TIPO_EVENTO_TCE, E.DS_TIPO_EVENTO_TCE ")
            lclsSQL.AppendLine(" FROM DATAVIEW_PROCESSOLICITATORIO_RS PRS ")
            lclsSQL.AppendLine(" INNER JOIN PROCESSOLICITATORIO_COMPLEMENTO PC ON PC.DT_ANO_PROCESSO = PRS.dtAnoProcesso ")
            lclsSQL.AppendLine("                                              AND PC.CD_TIPO_PROCESSO = PRS.cdTipoProcesso ")
            lclsSQL.AppendLine("                                              AND PC.NR_PROCESSO = PRS.nrProcesso ")
            lclsSQL.AppendLine(" INNER JOIN MODALIDADE MO ON MO.CD_TIPO_PROCESSO = PRS.cdTipoProcesso ")
            lclsSQL.AppendLine("                         AND MO.CD_TIPO_MODALIDADE = PRS.cdTipoModalidade ")
            lclsSQL.AppendLine("                         AND MO.FL_CREDENCIAMENTO = PRS.inCredenciamento ")
            lclsSQL.AppendLine("                         AND MO.FL_REGISTRO_PRECO = PRS.inRegistroPreco ")
            lclsSQL.AppendLine("                         AND MO.FL_PREGAO_ELETRONICO = PRS.inPregaoEletronico ")
            lclsSQL.AppendLine("                         AND MO.FL_CONCESSAO = PRS.idConcessao ")
            lclsSQL.AppendLine("                         AND MO.FL_ELETRONICA = PC.IN_ELETRONICA ")
            lclsSQL.AppendLine("                         AND MO.ID_LEI_LICITACAO = PRS.ID_LEI_LICITACAO ")
            lclsSQL.AppendLine(" INNER JOIN MODALIDADE_TCE MT ON MT.PKID = MO.FK_MODALIDADE_TCE ")
            ' TransmissaoEncerrada turns the remessa join into an INNER JOIN on rows flagged -1,
            ' so only items already marked as closed come back. Any other value keeps the LEFT
            ' JOIN, which returns items with or without a remessa row.
            If pSituacaoEncerramentoTransmissao = enuSituacaoEncerramentoTransmissao.TransmissaoEncerrada Then
                lclsSQL.AppendLine(" INNER JOIN LICITACON_REMESSA LR ON(LR.ID_PROCESSOLICITATORIO = PRS.ID_PROCESSOLICITATORIO ")
                lclsSQL.AppendLine("                                AND LR.ID_CONTRATO IS NULL ")
                lclsSQL.AppendLine("                                AND LR.FL_TRANSMITIDO_TCE = -1) ")
            Else
                lclsSQL.AppendLine(" LEFT JOIN LICITACON_REMESSA LR ON(LR.ID_PROCESSOLICITATORIO = PRS.ID_PROCESSOLICITATORIO ")
                lclsSQL.AppendLine("                               AND LR.ID_CONTRATO IS NULL) ")
            End If
            lclsSQL.AppendLine(" INNER JOIN (SELECT FT1.CD_FASE_TCE, FT1.DS_FASE_TCE, E1.DT_EVENTO, DATEDIFF (DAY , E1.DT_EVENTO, GETDATE()) AS QUANTIDADE_DIAS, ")
            lclsSQL.AppendLine("                    TET1.CD_TIPO_EVENTO_TCE, TET1.DS_TIPO_EVENTO_TCE, E1.DT_ANO_PROCESSO, E1.CD_TIPO_PROCESSO, E1.NR_PROCESSO ")
            lclsSQL.AppendLine("             FROM EVENTO E1 ")
            lclsSQL.AppendLine("             INNER JOIN FASE_TCE FT1 ON(FT1.PKID = E1.FK_FASE_TCE) ")
            lclsSQL.AppendLine("             INNER JOIN TIPO_EVENTO_TCE TET1 ON(TET1.PKID = E1.FK_TIPO_EVENTO_TCE) ")
            lclsSQL.AppendLine("             WHERE TET1.CD_PAIS = " & fugAjustaCampoSQL(pCodigoPais.ToString, enuContainerDataType.Int, False))
            lclsSQL.AppendLine("               AND TET1.CD_UF = " & fugAjustaCampoSQL(pCodigoUF.ToString, enuContainerDataType.Int, False))
            lclsSQL.AppendLine("               AND TET1.FL_TIPO_EVENTO_CONTRATO = 0 ")
            lclsSQL.AppendLine("               AND E1.PKID = (SELECT TOP 1 E2.PKID ")
            lclsSQL.AppendLine("                              FROM EVENTO E2 ")
            lclsSQL.AppendLine("                              INNER JOIN FASE_TCE FT2 ON(FT2.PKID = E2.FK_FASE_TCE) ")
            lclsSQL.AppendLine("                              INNER JOIN TIPO_EVENTO_TCE TET2 ON(TET2.PKID = E2.FK_TIPO_EVENTO_TCE) ")
            lclsSQL.AppendLine("                              WHERE TET2.CD_PAIS = " & fugAjustaCampoSQL(pCodigoPais.ToString, enuContainerDataType.Int, False))
            lclsSQL.AppendLine("                                AND TET2.CD_UF = " & fugAjustaCampoSQL(pCodigoUF.ToString, enuContainerDataType.Int, False))
            lclsSQL.AppendLine("                                AND TET2.FL_TIPO_EVENTO_CONTRATO = 0 ")
            ' The reverse of the other query: only the seven listed codes are candidates for the
            ' latest event.
            lclsSQL.AppendLine("                                AND TET2.CD_TIPO_EVENTO_TCE IN('AND', 'ANO', 'EFC', 'EFH', 'EFI', 'ENC', 'REO') ")
            ' The EXISTS repeats the code test over the process's events, so only processes with
            ' at least one such event can produce a row.
            lclsSQL.AppendLine("                                AND EXISTS(SELECT TET3.PKID ")
            lclsSQL.AppendLine("                                           FROM EVENTO E3 ")
            lclsSQL.AppendLine("                                           INNER JOIN TIPO_EVENTO_TCE TET3 ON(TET3.PKID = E3.FK_TIPO_EVENTO_TCE) ")
            lclsSQL.AppendLine("                                           WHERE TET3.CD_PAIS = " & fugAjustaCampoSQL(pCodigoPais.ToString, enuContainerDataType.Int, False))
            lclsSQL.AppendLine("                                             AND TET3.CD_UF = " & fugAjustaCampoSQL(pCodigoUF.ToString, enuContainerDataType.Int, False))
            lclsSQL.AppendLine("                                             AND TET3.FL_TIPO_EVENTO_CONTRATO = 0 ")
            lclsSQL.AppendLine("                                             AND E3.DT_ANO_PROCESSO = E2.DT_ANO_PROCESSO ")
            lclsSQL.AppendLine("                                             AND E3.CD_TIPO_PROCESSO = E2.CD_TIPO_PROCESSO ")
            lclsSQL.AppendLine("                                             AND E3.NR_PROCESSO = E2.NR_PROCESSO ")
            lclsSQL.AppendLine("                                             AND TET3.CD_TIPO_EVENTO_TCE IN('AND', 'ANO', 'EFC', 'EFH', 'EFI', 'ENC', 'REO')) ")
            lclsSQL.AppendLine("                                AND E2.DT_ANO_PROCESSO = E1.DT_ANO_PROCESSO ")
            lclsSQL.AppendLine("                                AND E2.CD_TIPO_PROCESSO = E1.CD_TIPO_PROCESSO ")
            lclsSQL.AppendLine("                                AND E2.NR_PROCESSO = E1.NR_PROCESSO ")
            ' An 'ENC' event is skipped when the process has any 'REO' event, of any date and
            ' without the country and UF filter. If ENC is the latest event and a REO exists
            ' earlier, TOP 1 falls back to the latest remaining code, here the REO.
            lclsSQL.AppendLine("                                AND (TET2.CD_TIPO_EVENTO_TCE <> 'ENC'")
            lclsSQL.AppendLine("		                                OR NOT EXISTS(SELECT TOP 1 1")
            lclsSQL.AppendLine("                                                     FROM EVENTO E4")
            lclsSQL.AppendLine("                                                    INNER JOIN TIPO_EVENTO_TCE TE4")
            lclsSQL.AppendLine("                                                       ON TE4.PKID = E4.FK_TIPO_EVENTO_TCE")
            lclsSQL.AppendLine("                                                    WHERE E4.DT_ANO_PROCESSO = E2.DT_ANO_PROCESSO")
            lclsSQL.AppendLine("                                                      AND E4.CD_TIPO_PROCESSO = E2.CD_TIPO_PROCESSO")
            lclsSQL.AppendLine("                                                      AND E4.NR_PROCESSO = E2.NR_PROCESSO")
            lclsSQL.AppendLine("                                                      AND TE4.CD_TIPO_EVENTO_TCE = 'REO'))")
            lclsSQL.AppendLine("                              ORDER BY E2.DT_EVENTO DESC, E2.SQ_EVENTO DESC)) AS E ON(E.DT_ANO_PROCESSO = PRS.dtAnoProcesso ")
            lclsSQL.AppendLine("                                                                                  AND E.CD_TIPO_PROCESSO = PRS.cdTipoProcesso ")
            lclsSQL.AppendLine("                                                                                  AND E.NR_PROCESSO = PRS.nrProcesso) ")
            lclsSQL.AppendLine(fugWhereSQLPadraoRS(pLayoutTCE.DtInicialGeracao, pLayoutTCE.DtFinalGeracao, CInt(pLayoutTCE.IdUG), pLayoutTCE.GerarProcessosDeDispensa, False, True))

            If pPKIDModalidadeTCE > 0 Then
                lclsSQL.AppendLine("  AND MO.FK_MODALIDADE_TCE = " & fugAjustaCampoSQL(pPKIDModalidadeTCE.ToString, enuContainerDataType.Int, False))
            End If

            If pAnoProcesso > 0 Then
                lclsSQL.AppendLine("  AND PRS.dtAnoProcesso = " & fugAjustaCampoSQL(pAnoProcesso.ToString, enuContainerDataType.Int, False))
            End If

            If pNumeroProcesso > 0 Then
                lclsSQL.AppendLine("  AND PRS.nrProcesso = " & fugAjustaCampoSQL(pNumeroProcesso.ToString, enuContainerDataType.Int, False))
            End If

            ' TransmissaoPendente keeps only items with no remessa row or with a flag of 0. With
            ' no row the CASE yields 0, which passes; a flag of -1 fails.
            If pSituacaoEncerramentoTransmissao = enuSituacaoEncerramentoTransmissao.TransmissaoPendente Then
                lclsSQL.AppendLine(" AND CASE WHEN COALESCE(LR.ID, 0) <> 0 THEN LR.FL_TRANSMITIDO_TCE ELSE 0 END = 0 ")
            End If

            lclsSQL.AppendLine(" UNION ")

            ' Contract half of the closing query, with the same joins and key columns as in
            ' RetornaSQLProcessosContratosSemEventoEncerramento.
            lclsSQL.AppendLine(" SELECT " & CStr(2) & " AS GRUPO_LEIAUTE, PRS.cdUnidadeGestora, PRS.dtAnoProcesso, PRS.nrProcesso, PRS.nrModalidade, MT.DS_MODALIDADE_TCE, ")
            lclsSQL.AppendLine("        C.dtAnoInstrumentoContratual, C.nrInstrumentoContratual, PRS.ID_PROCESSOLICITATORIO, C.PKID AS ID_CONTRATO, COALESCE(LR.ID, 0) AS ID_LICITACON_REMESSA, ")
            lclsSQL.AppendLine("        COALESCE(LR.FL_TRANSMITIDO_TCE, 0) AS FL_TRANSMITIDO_TCE, CASE COALESCE(LR.FL_TRANSMITIDO_TCE, 0) WHEN 0 THEN -1 ELSE 0 END AS FL_GERAR, E.CD_FASE_TCE, ")
            lclsSQL.AppendLine("        E.DS_FASE_TCE, E.DT_EVENTO, E.QUANTIDADE_DIAS, E.CD_TIPO_EVENTO_TCE, E.DS_TIPO_EVENTO_TCE ")
            lclsSQL.AppendLine(" FROM CONTRATO C ")
            lclsSQL.AppendLine(" INNER JOIN InstrumentoContratual IC ON IC.dtAnoInstrumentoContratual = C.dtAnoInstrumentoContratual ")
            lclsSQL.AppendLine("                                    AND IC.tpInstrumentoContratual = " & CInt(enuTipoInstrumentoContratual.Contrato))
            lclsSQL.AppendLine("                                    AND IC.nrInstrumentoContratual = C.nrInstrumentoContratual ")
            lclsSQL.AppendLine("                                    AND IC.cdUnidadeGestora = C.cdUnidadeGestora ")
            lclsSQL.AppendLine(" INNER JOIN DATAVIEW_PROCESSOLICITATORIO_RS PRS ON PRS.dtAnoProcesso = IC.dtAnoProcesso ")
            lclsSQL.AppendLine("                                               AND PRS.cdTipoProcesso = IC.cdTipoProcesso ")
            lclsSQL.AppendLine("                                               AND PRS.nrProcesso = IC.nrProcesso ")
            lclsSQL.AppendLine(" INNER JOIN PROCESSOLICITATORIO_COMPLEMENTO PC ON PC.DT_ANO_PROCESSO = PRS.dtAnoProcesso ")
            lclsSQL.AppendLine("                                              AND PC.CD_TIPO_PROCESSO = PRS.cdTipoProcesso ")
            lclsSQL.AppendLine("                                              AND PC.NR_PROCESSO = PRS.nrProcesso ")
            lclsSQL.AppendLine(" INNER JOIN MODALIDADE MO ON MO.CD_TIPO_PROCESSO = PRS.cdTipoProcesso ")
            lclsSQL.AppendLine("                         AND MO.CD_TIPO_MODALIDADE = PRS.cdTipoModalidade ")
            lclsSQL.AppendLine("                         AND MO.FL_CREDENCIAMENTO = PRS.inCredenciamento ")
            lclsSQL.AppendLine("                         AND MO.FL_REGISTRO_PRECO = PRS.inRegistroPreco ")
            lclsSQL.AppendLine("                         AND MO.FL_PREGAO_ELETRONICO = PRS.inPregaoEletronico ")
            lclsSQL.AppendLine("                         AND MO.FL_CONCESSAO = PRS.idConcessao ")
            lclsSQL.AppendLine("                         AND MO.FL_ELETRONICA = PC.IN_ELETRONICA ")
            lclsSQL.AppendLine("                         AND MO.ID_LEI_LICITACAO = PRS.ID_LEI_LICITACAO ")
            lclsSQL.AppendLine(" INNER JOIN MODALIDADE_TCE MT ON MT.PKID = MO.FK_MODALIDADE_TCE ")
            ' Same join choice as in the process half, but the remessa row is matched by contract
            ' PKID instead of ID_CONTRATO IS NULL.
            If pSituacaoEncerramentoTransmissao = enuSituacaoEncerramentoTransmissao.TransmissaoEncerrada Then
                lclsSQL.AppendLine(" INNER JOIN LICITACON_REMESSA LR ON(LR.ID_PROCESSOLICITATORIO = PRS.ID_PROCESSOLICITATORIO ")
                lclsSQL.AppendLine("                                AND LR.ID_CONTRATO = C.PKID ")
                lclsSQL.AppendLine("                                AND LR.FL_TRANSMITIDO_TCE = -1) ")
            Else
                lclsSQL.AppendLine(" LEFT JOIN LICITACON_REMESSA LR ON(LR.ID_PROCESSOLICITATORIO = PRS.ID_PROCESSOLICITATORIO ")
                lclsSQL.AppendLine("                               AND LR.ID_CONTRATO = C.PKID) ")
            End If
            lclsSQL.AppendLine(" INNER JOIN (SELECT FT1.CD_FASE_TCE, FT1.DS_FASE_TCE, E1.DT_EVENTO, DATEDIFF (DAY , E1.DT_EVENTO, GETDATE()) AS QUANTIDADE_DIAS, ")
            lclsSQL.AppendLine("                    TET1.CD_TIPO_EVENTO_TCE, TET1.DS_TIPO_EVENTO_TCE, E1.DT_ANO_PROCESSO, E1.CD_TIPO_PROCESSO, E1.NR_PROCESSO, ")
            lclsSQL.AppendLine("                    E1.DT_ANO_INSTRUMENTO_CONTRATUAL, E1.TP_INSTRUMENTO_CONTRATUAL, E1.NR_INSTRUMENTO_CONTRATUAL, E1.CD_UNIDADE_GESTORA ")
            lclsSQL.AppendLine("             FROM EVENTO E1 ")
            lclsSQL.AppendLine("             INNER JOIN FASE_TCE FT1 ON(FT1.PKID = E1.FK_FASE_TCE) ")
            lclsSQL.AppendLine("             INNER JOIN TIPO_EVENTO_TCE TET1 ON(TET1.PKID = E1.FK_TIPO_EVENTO_TCE) ")
            lclsSQL.AppendLine("             WHERE TET1.CD_PAIS = " & fugAjustaCampoSQL(pCodigoPais.ToString, enuContainerDataType.Int, False))
            lclsSQL.AppendLine("               AND TET1.CD_UF = " & fugAjustaCampoSQL(pCodigoUF.ToString, enuContainerDataType.Int, False))
            lclsSQL.AppendLine("               AND TET1.FL_TIPO_EVENTO_CONTRATO = -1 ")
            lclsSQL.AppendLine("               AND E1.PKID = (SELECT TOP 1 E2.PKID ")
            lclsSQL.AppendLine("                              FROM EVENTO E2 ")
            lclsSQL.AppendLine("                              INNER JOIN FASE_TCE FT2 ON(FT2.PKID = E2.FK_FASE_TCE) ")
            lclsSQL.AppendLine("                              INNER JOIN TIPO_EVENTO_TCE TET2 ON(TET2.PKID = E2.FK_TIPO_EVENTO_TCE) ")
            lclsSQL.AppendLine("                              WHERE TET2.CD_PAIS = " & fugAjustaCampoSQL(pCodigoPais.ToString, enuContainerDataType.Int, False))
            lclsSQL.AppendLine("                                AND TET2.CD_UF = " & fugAjustaCampoSQL(pCodigoUF.ToString, enuContainerDataType.Int, False))
            lclsSQL.AppendLine("                                AND TET2.FL_TIPO_EVENTO_CONTRATO = -1 ")
            ' Only 'CON' events qualify as the latest contract event here, the complement of the
            ' 'NOT IN' filter of the other query.
            lclsSQL.AppendLine("                                AND TET2.CD_TIPO_EVENTO_TCE IN('CON') ")
            lclsSQL.AppendLine("                                AND EXISTS(SELECT TET3.PKID ")
            lclsSQL.AppendLine("                                           FROM EVENTO E3 ")
            lclsSQL.AppendLine("                                           INNER JOIN TIPO_EVENTO_TCE TET3 ON(TET3.PKID = E3.FK_TIPO_EVENTO_TCE) ")
            lclsSQL.AppendLine("                                           WHERE TET3.CD_PAIS = " & fugAjustaCampoSQL(pCodigoPais.ToString, enuContainerDataType.Int, False))
            lclsSQL.AppendLine("                                             AND TET3.CD_UF = " & fugAjustaCampoSQL(pCodigoUF.ToString, enuContainerDataType.Int, False))
            lclsSQL.AppendLine("                                             AND TET3.FL_TIPO_EVENTO_CONTRATO = -1 ")
            lclsSQL.AppendLine("                                             AND TET3.CD_TIPO_EVENTO_TCE IN('CON') ")
            lclsSQL.AppendLine("                                             AND E3.DT_ANO_PROCESSO = E2.DT_ANO_PROCESSO ")
            lclsSQL.AppendLine("                                             AND E3.CD_TIPO_PROCESSO = E2.CD_TIPO_PROCESSO ")
            lclsSQL.AppendLine("                                             AND E3.NR_PROCESSO = E2.NR_PROCESSO ")
            lclsSQL.AppendLine("                                             AND E3.DT_ANO_INSTRUMENTO_CONTRATUAL = E2.DT_ANO_INSTRUMENTO_CONTRATUAL ")
            lclsSQL.AppendLine("                                             AND E3.TP_INSTRUMENTO_CONTRATUAL = E2.TP_INSTRUMENTO_CONTRATUAL ")
            lclsSQL.AppendLine("                                             AND E3.NR_INSTRUMENTO_CONTRATUAL = E2.NR_INSTRUMENTO_CONTRATUAL ")
            lclsSQL.AppendLine("                                             AND E3.CD_UNIDADE_GESTORA = E2.CD_UNIDADE_GESTORA) ")
            lclsSQL.AppendLine("                                AND E2.DT_ANO_PROCESSO = E1.DT_ANO_PROCESSO ")
            lclsSQL.AppendLine("                                AND E2.CD_TIPO_PROCESSO = E1.CD_TIPO_PROCESSO ")
            lclsSQL.AppendLine("                                AND E2.NR_PROCESSO = E1.NR_PROCESSO ")
            lclsSQL.AppendLine("                                AND E2.DT_ANO_INSTRUMENTO_CONTRATUAL = E1.DT_ANO_INSTRUMENTO_CONTRATUAL ")
            lclsSQL.AppendLine("                                AND E2.TP_INSTRUMENTO_CONTRATUAL = E1.TP_INSTRUMENTO_CONTRATUAL ")
            lclsSQL.AppendLine("                                AND E2.NR_INSTRUMENTO_CONTRATUAL = E1.NR_INSTRUMENTO_CONTRATUAL ")
            lclsSQL.AppendLine("                                AND E2.CD_UNIDADE_GESTORA = E1.CD_UNIDADE_GESTORA ")
            lclsSQL.AppendLine("                              ORDER BY E2.DT_EVENTO DESC, E2.SQ_EVENTO DESC)) AS E ON(E.DT_ANO_PROCESSO = PRS.dtAnoProcesso ")
            lclsSQL.AppendLine("                                                                                  AND E.CD_TIPO_PROCESSO = PRS.cdTipoProcesso ")
            lclsSQL.AppendLine("                                                                                  AND E.NR_PROCESSO = PRS.nrProcesso ")
            lclsSQL.AppendLine("                                                                                  AND E.DT_ANO_INSTRUMENTO_CONTRATUAL = C.dtAnoInstrumentoContratual ")
            lclsSQL.AppendLine("                                                                                  AND E.TP_INSTRUMENTO_CONTRATUAL = " & CInt(enuTipoInstrumentoContratual.Contrato))
            lclsSQL.AppendLine("                                                                                  AND E.NR_INSTRUMENTO_CONTRATUAL = C.nrInstrumentoContratual ")
            lclsSQL.AppendLine("                                                                                  AND E.CD_UNIDADE_GESTORA = C.cdUnidadeGestora) ")
            lclsSQL.AppendLine(fugWhereSQLPadraoContratoRS(pLayoutTCE.DtInicialGeracao, pLayoutTCE.DtFinalGeracao, CInt(pLayoutTCE.IdUG), pLayoutTCE.GerarProcessosDeDispensa, False, enuTipoInstrumentoContratual.Contrato))

            If pPKIDModalidadeTCE > 0 Then
                lclsSQL.AppendLine("  AND MO.FK_MODALIDADE_TCE = " & fugAjustaCampoSQL(pPKIDModalidadeTCE.ToString, enuContainerDataType.Int, False))
            End If

            If pAnoProcesso > 0 Then
                lclsSQL.AppendLine("  AND PRS.dtAnoProcesso = " & fugAjustaCampoSQL(pAnoProcesso.ToString, enuContainerDataType.Int, False))
            End If

            If pNumeroProcesso > 0 Then
                lclsSQL.AppendLine("  AND PRS.nrProcesso = " & fugAjustaCampoSQL(pNumeroProcesso.ToString, enuContainerDataType.Int, False))
            End If

            ' Applied to both UNION halves so that the pending filter covers process rows and
            ' contract rows alike.
            If pSituacaoEncerramentoTransmissao = enuSituacaoEncerramentoTransmissao.TransmissaoPendente Then
                lclsSQL.AppendLine(" AND CASE WHEN COALESCE(LR.ID, 0) <> 0 THEN LR.FL_TRANSMITIDO_TCE ELSE 0 END = 0 ")
            End If

            ' The combined result is sorted by process, with the process row ahead of its
            ' contracts because its instrument columns are 0.
            lclsSQL.AppendLine(" ORDER BY PRS.dtAnoProcesso, PRS.nrProcesso, dtAnoInstrumentoContratual, nrInstrumentoContratual ")

            Return lclsSQL

        End Function

        ''' <summary>
        ''' Retorna a SQL de Processos/Contratos que não foram transmitidos para o TCE/MG.
        ''' </summary>
        ''' <returns></returns>
        Private Function _retornaSQLProcessosTransmissaoPendente() As String

            Dim lclsSQL As New Text.StringBuilder(String.Empty)

            ' Lists processes with publications of the initial-registration type, together with
            ' the modality description, the organ type and the supplier name of the official
            ' organ. TIPO_PUBLICACAO is a fixed text rather than a column value.
            lclsSQL.AppendLine(" SELECT PL.cdUnidadeGestora AS CODIGO_UNIDADE_GESTORA, PL.dtAnoProcesso AS ANO_PROCESSO, PL.nrProcesso AS NUMERO_PROCESSO, PL.nrModalidade AS NUMERO_MODALIDADE, ")
            lclsSQL.AppendLine("        PL.PKID AS ID_PROCESSO_LICITATORIO, M.dsTpProcesso AS DESCRICAO_MODALIDADE, TOOP.dsIdentificador AS TIPO_ORGAO, FO.nmFornecedor AS NOME_ORGAO, ")
            lclsSQL.AppendLine("        'Cadastro Inicial' AS TIPO_PUBLICACAO, PO.DATA_PUBLICACAO AS DATA_PUBLICACAO ")
            lclsSQL.AppendLine(" FROM ProcessoLicitatorio PL ")
            lclsSQL.AppendLine(" INNER JOIN TipoProcesso M ON(M.cdTpProcesso = PL.cdTipoProcesso ")
            lclsSQL.AppendLine("                          AND M.cdTpModalidade = PL.cdTipoModalidade) ")
            ' All joins are INNER, so a process appears only if every link from publication to
            ' supplier exists. One process with several publications or organs produces one row
            ' for each combination.
            lclsSQL.AppendLine(" INNER JOIN PUBLICACAO P ON(P.ID_PROCESSO_LICITATORIO = PL.PKID) ")
            lclsSQL.AppendLine(" INNER JOIN TIPO_PUBLICACAO TP ON(TP.ID = P.ID_TIPO_PUBLICACAO) ")
            lclsSQL.AppendLine(" INNER JOIN PUBLICACAO_ORGAO PO ON(PO.ID_PUBLICACAO = P.ID) ")
            lclsSQL.AppendLine(" INNER JOIN OrgaoOficialPublicacao OOP ON(OOP.ID = PO.ID_ORGAOOFICIALPUBLICACAO) ")
            lclsSQL.AppendLine(" INNER JOIN TipoOrgaoOficialPublicacao TOOP ON(TOOP.PKID = PO.ID_TIPOORGAOOFICIALPUBLICACAO) ")
            lclsSQL.AppendLine(" INNER JOIN Fornecedor FO ON(FO.cdFornecedor = OOP.cdFornecedor) ")
            ' The publication type code comes from the enuTipoPublicacao.CadastroInicial value,
            ' and the organ type is limited to cdIdentificador = 1.
            lclsSQL.AppendLine(" WHERE TP.CODIGO = " & CInt(enuTipoPublicacao.CadastroInicial))
            lclsSQL.AppendLine("  AND TOOP.cdIdentificador = 1 ")
            lclsSQL.AppendLine(" ORDER BY PL.dtAnoProcesso, PL.nrProcesso ")

            Return lclsSQL.ToString

        End Function

#End Region

#End Region

    End Class

#End Region

End Class

' Keeps the rows of GRUPO_EVENTO in a container, glfDados, and writes them back as a whole.
' Carrega fills glfDados with each row's event, occurrence and level codes, plus descriptions
' joined from the event tables. The Valida methods write codes into the container's current row
' and fill in the matching description from a lookup. Grava replaces the whole table and Exclui
' clears it; both act only when supVerificaAutorizacao accepts the values set through Menu and
' ActiveButtonName, so those must be assigned first. The ConsultaBotao methods only set shared
' globals for a lookup.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Public Class clsEventoFxtempo

    ''' <summary>
    ''' Rows loaded by Carrega. The Valida methods write into its current row and Grava inserts its
    ''' rows, so its cursor position decides which row a validation changes.
    ''' </summary>
    Private glfDados As New SULibrary.clsContainer
    ''' <summary>
    ''' Untyped menu value passed to supVerificaAutorizacao along with glfActiveButtonName. It stays
    ''' Nothing until the Menu property is set.
    ''' </summary>
    Private glfMenu

    Private glfActiveButtonName As String = ""

    ''' <summary>
    ''' These names must match the column aliases in Carrega's SQL, because the filters in
    ''' ValidaLinhaDuplicada and the nmColuna properties rely on them.
    ''' </summary>
    Private Const COLUNA_SEQUENCIA As String = "PKID"
    Private Const COLUNA_CDEVENTO As String = "CD_EVENTO"
    Private Const COLUNA_DSEVENTO As String = "dsEvento"
    Private Const COLUNA_CDOCORRENCIA As String = "CD_OCORRENCIA"
    Private Const COLUNA_DSOCORRENCIA As String = "dsOcorrencia"
    Private Const COLUNA_CDNIVEL As String = "CD_NIVEL"
    Private Const COLUNA_DSNIVEL As String = "dsNivel"


    ''' <summary>
    ''' Returns the highest PKID in GRUPO_EVENTO as a Decimal boxed in Object. COALESCE turns an
    ''' empty table into 0, and the result is set to 0 before the query, so a failed load or an
    ''' exception also yields 0.
    ''' </summary>
    Public Function UltimoPKID() As Object
        Dim objTemp As New SULibrary.clsContainer

        Try
            UltimoPKID = CDec(0)
            If objTemp.LoadFromSQL("SELECT COALESCE(MAX(PKID), 0) as PKID FROM GRUPO_EVENTO", glbDatabaseEmpresaODBC) Then
                UltimoPKID = CDec(objTemp.Fields(COLUNA_SEQUENCIA).Value)
            End If
            objTemp = Nothing
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err))
        End Try

    End Function


    Public ReadOnly Property nmColuna_Sequencia() As String
        Get
            nmColuna_Sequencia = COLUNA_SEQUENCIA
        End Get
    End Property


    Public ReadOnly Property nmColuna_cdEvento() As String
        Get
            nmColuna_cdEvento = COLUNA_CDEVENTO
        End Get
    End Property

    Public ReadOnly Property nmColuna_dsEvento() As String
        Get
            nmColuna_dsEvento = COLUNA_DSEVENTO
        End Get
    End Property

    Public ReadOnly Property nmColuna_cdOcorrencia() As String
        Get
            nmColuna_cdOcorrencia = COLUNA_CDOCORRENCIA
        End Get
    End Property

    Public ReadOnly Property nmColuna_dsOcorrencia() As String
        Get
            nmColuna_dsOcorrencia = COLUNA_DSOCORRENCIA
        End Get
    End Property

    Public ReadOnly Property nmColuna_cdNivel() As String
        Get
            nmColuna_cdNivel = COLUNA_CDNIVEL
        End Get
    End Property

    Public ReadOnly Property nmColuna_dsNivel() As String
        Get
            nmColuna_dsNivel = COLUNA_DSNIVEL
        End Get
    End Property


    ''' <summary>
    ''' Returns True when no two rows share the same event, occurrence and level; on a duplicate it
    ''' returns False and sets parMensagem. With parNrLinhaAtual &gt; 0 only that row is checked,
    ''' otherwise every row is. An exception shows a message box and returns False.
    ''' </summary>
    Public Function ValidaLinhaDuplicada(ByRef parMensagem As String, ByVal parDados As SULibrary.clsContainer, Optional ByVal parNrLinhaAtual As Integer = 0) As Boolean
        Dim objTemp As New SULibrary.clsContainer, strLocate As String = ""

        Try
            ValidaLinhaDuplicada = False

            ' Only rows with an event code above 0 go into objTemp, so rows without an event are
            ' never compared. The index used below counts rows in objTemp.
            objTemp.LoadFromContainer(parDados, COLUNA_CDEVENTO & " > 0")

            If parNrLinhaAtual > 0 Then

                'Localiza a linha de uma sequencia no Cad Ocorrencia/Fx Data
                objTemp.Index = parNrLinhaAtual

                'Comparar com outras linhas exceto a linha atual a esta linha
                strLocate = COLUNA_CDEVENTO & "=" & objTemp.Fields(COLUNA_CDEVENTO).AsInteger & " AND " & COLUNA_CDOCORRENCIA & "=" & objTemp.Fields(COLUNA_CDOCORRENCIA).AsInteger & " AND " & COLUNA_CDNIVEL & "=" & objTemp.Fields(COLUNA_CDNIVEL).AsInteger & _
                           " AND " & COLUNA_SEQUENCIA & " <> " & objTemp.Fields(COLUNA_SEQUENCIA).AsInteger
                ' The PKID inequality stops a row from matching itself. For example, a row with
                ' event 5, occurrence 2, level 0 and PKID 7 is reported only if another row has 5,
                ' 2, 0 with a different PKID.
                If objTemp.LocateWhere(strLocate) Then
                    parMensagem = "Evento já informado."
                    Exit Function
                End If

            Else
                'Verifica se o Cad Ocorrencia/Fx Data ja existe em outras linhas, para nao duplicar
                Dim blnAchouLinhaDuplicada As Boolean = False

                ' The current row is compared with the rest and, if it has no match, deleted from
                ' objTemp. Count drops by one per pass, so the loop ends once every row is checked
                ' or a duplicate is found. Each pair is still caught while its second row remains.
                ' For rows (5,2,0), (6,1,0), (5,2,0), the first row matches the third on the first
                ' pass.
                Do While Not (objTemp.Count = 0 Or blnAchouLinhaDuplicada = True)

                    strLocate = COLUNA_CDEVENTO & "=" & objTemp.Fields(COLUNA_CDEVENTO).AsInteger & " AND " & COLUNA_CDOCORRENCIA & "=" & objTemp.Fields(COLUNA_CDOCORRENCIA).AsInteger & " AND " & COLUNA_CDNIVEL & "=" & objTemp.Fields(COLUNA_CDNIVEL).AsInteger & _
                               " AND " & COLUNA_SEQUENCIA & " <> " & objTemp.Fields(COLUNA_SEQUENCIA).AsInteger

                    If objTemp.LocateWhere(strLocate) Then
                        blnAchouLinhaDuplicada = True
                        Exit Do

                    Else
                        'Nao achou linha duplicada, apaga a linha atual
                        objTemp.Delete()

                    End If

                Loop

                If blnAchouLinhaDuplicada Then
                    parMensagem = "Evento já informado."
                    Exit Function
                End If

            End If

            ' Reached only when no duplicate was found.
            ValidaLinhaDuplicada = True

            objTemp = Nothing
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err))
        End Try



    End Function



    ''' <summary>
    ''' Button name that supVerificaAutorizacao checks, along with the menu value, before Grava or
    ''' Exclui. It defaults to an empty string.
    ''' </summary>
    Public WriteOnly Property ActiveButtonName() As String
        Set(value As String)
            glfActiveButtonName = value
        End Set
    End Property


    ''' <summary>
    ''' Loads glfDados ordered by PKID, either all rows or only PKID parnrSequencia, and returns
    ''' LoadFromSQL's result, or False after an exception. The odd default is a marker that
    ''' FixOptionalParameter6 and IsMissing6 use to tell an omitted argument from a passed one.
    ''' </summary>
    Public Function Carrega(Optional ByVal parnrSequencia As Object = "(Missing Value)" & vbVerticalTab & vbFormFeed) As Boolean
        VB6VariantMethods.FixOptionalParameter6(parnrSequencia)
        Dim strSQL As String = ""

        Try
            strSQL = "SELECT"
            strSQL = strSQL & "  GRUPO_EVENTO.PKID as PKID, "
            strSQL = strSQL & "  GRUPO_EVENTO.CD_EVENTO as CD_EVENTO, "
            strSQL = strSQL & "  EVENTO.DSEVENTO as dsEvento, "
            strSQL = strSQL & "  GRUPO_EVENTO.CD_OCORRENCIA as CD_OCORRENCIA, "
            strSQL = strSQL & "  EVENTOOCORRENCIA.DSOCORRENCIA AS dsOcorrencia, "
            strSQL = strSQL & "  GRUPO_EVENTO.CD_NIVEL AS CD_NIVEL, "
            ' A row with no matching level, such as level 0, gets a null description from the LEFT
            ' JOIN, and COALESCE turns it into one space.
            strSQL = strSQL & "  COALESCE( EVENTOOCORRENCIANIVEL.DSNIVEL, SPACE(1)) AS dsNivel"
            strSQL = strSQL & " FROM"
            strSQL = strSQL & "  GRUPO_EVENTO"
            ' The inner joins leave out any row whose event, or event and occurrence pair, is
            ' missing from EVENTO or EVENTOOCORRENCIA. Such rows are never loaded, so the next
            ' Grava does not write them back.
            strSQL = strSQL & "  INNER JOIN EVENTO"
            strSQL = strSQL & "   ON EVENTO.CDEVENTO = GRUPO_EVENTO.CD_EVENTO"
            strSQL = strSQL & "  INNER JOIN EVENTOOCORRENCIA"
            strSQL = strSQL & "   ON EVENTOOCORRENCIA.CDEVENTO = GRUPO_EVENTO.CD_EVENTO"
            strSQL = strSQL & "      AND EVENTOOCORRENCIA.CDOCORRENCIA = GRUPO_EVENTO.CD_OCORRENCIA"
            strSQL = strSQL & "  LEFT JOIN EVENTOOCORRENCIANIVEL"
            strSQL = strSQL & "   ON EVENTOOCORRENCIANIVEL.CDEVENTO = GRUPO_EVENTO.CD_EVENTO"
            strSQL = strSQL & "      AND EVENTOOCORRENCIANIVEL.CDOCORRENCIA = GRUPO_EVENTO.CD_OCORRENCIA"
            strSQL = strSQL & "      AND EVENTOOCORRENCIANIVEL.CDNIVEL = GRUPO_EVENTO.CD_NIVEL "

            If Not VB6VariantMethods.IsMissing6(parnrSequencia) Then
                ' CDec raises an exception for a non-numeric argument, and the Catch below handles
                ' it.
                strSQL = strSQL & " WHERE GRUPO_EVENTO.PKID = " & CDec(parnrSequencia)
            End If

            strSQL = strSQL & " ORDER BY PKID"

            Carrega = glfDados.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err))
        End Try
    End Function


    ''' <summary>
    ''' Only fills the globals read later by the lookup: title, table, fields, captions, widths,
    ''' return field, query and connection. The lookup returns cdEvento.
    ''' </summary>
    Public Sub ConsultaBotaoEvento()
        glbTituloConsulta = "Evento"
        glbNomeTabela = "Evento"
        glbCampo = "[cdEvento] @[dsEvento]"
        glbNomeColunas = "[Código] [Descrição]"
        glbTamanhoColunas = "7 50"
        glbRetorno = "cdEvento"
        glbSQL = "SELECT * from Evento Order By cdEvento"
        glbNomeDatabase = ""
        glbConnect = glbDataBaseODBC.Connect
    End Sub

    ''' <summary>
    ''' Limits the lookup to levels of the given event and occurrence. glbTamanhoColunas is not set
    ''' here, so the widths set last stay in place.
    ''' </summary>
    Public Sub ConsultaBotaoNivel(ByVal parcdEvento As Integer, ByVal parcdOcorrencia As Integer)
        glbTituloConsulta = "Nível"
        glbNomeTabela = "EventoOcorrenciaNivel"
        glbCampo = "[cdNivel][dsNivel]"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdNivel"
        glbSQL = "SELECT * from EventoOcorrenciaNivel where cdEvento = " & parcdEvento
        glbSQL = glbSQL & " AND cdOcorrencia=" & parcdOcorrencia
        glbNomeDatabase = ""
        glbConnect = glbDataBaseODBC.Connect
    End Sub

    ''' <summary>
    ''' Limits the lookup to the occurrences of parcdEvento.
    ''' </summary>
    Public Sub ConsultaBotaoOcorrencia(ByVal parcdEvento As Integer)
        glbTituloConsulta = "Ocorrência"
        glbNomeTabela = "EventoOcorrencia"
        glbCampo = "[cdOcorrencia] @[dsOcorrencia]"
        glbNomeColunas = "[Código] [Descrição]"
        glbTamanhoColunas = "7 50"
        glbRetorno = "cdOcorrencia"
        glbSQL = "SELECT * from EventoOcorrencia where cdEvento = " & parcdEvento
        glbNomeDatabase = ""
        glbConnect = glbDataBaseODBC.Connect
    End Sub


    ''' <summary>
    ''' Returns the container object itself, so callers edit the same rows that Grava writes.
    ''' </summary>
    Public ReadOnly Property Dados() As SULibrary.clsContainer
        Get
            Dados = glfDados
        End Get
    End Property


    ''' <summary>
    ''' Deletes every row of Grupo_Evento, as there is no WHERE clause. Returns True only when
    ''' authorization passes and the delete succeeds; a failed authorization returns False with no
    ''' message.
    ''' </summary>
    Public Function Exclui(ByRef parMensagemErro As String) As Boolean

        Try

            If supVerificaAutorizacao(glfMenu, glfActiveButtonName) Then

                If Not supCreateRecordset("DELETE FROM Grupo_Evento", 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.enuExecucao, glbPlataforma) Then
                    parMensagemErro = "Erro ao apagar registros da tabela Grupo_Evento."
                    Exit Function
                End If

                Exclui = True

            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err))
        End Try
    End Function

    ''' <summary>
    ''' Rewrites GRUPO_EVENTO from glfDados with PKID as the key. Every existing row is deleted
    ''' before the insert, so if Executar fails the old rows are already gone. A failed
    ''' authorization returns False with no message.
    ''' </summary>
    Public Function Grava(ByRef parMensagemErro As String) As Boolean
        Dim objContainer As clsContainerDB

        Try

            If supVerificaAutorizacao(glfMenu, glfActiveButtonName) Then

                If Not supCreateRecordset("DELETE * FROM GRUPO_EVENTO ", 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.enuExecucao, glbPlataforma) Then
                    parMensagemErro = "Erro ao apagar registros da tabela GRUPO_EVENTO."
                    Exit Function
                End If

                objContainer = New clsContainerDB

                Call objContainer.InicializarDB("GRUPO_EVENTO", glbDatabaseEmpresaODBC, 2)

                objContainer.CamposChave = COLUNA_SEQUENCIA
                objContainer.Servico = enumContainerDBServico.enuinsert
                objContainer.Data.LoadFromContainer(glfDados)

                If objContainer.Executar() = False Then
                    parMensagemErro = "Erro ao gravar registros na tabela GRUPO_EVENTO."
                    Exit Function
                End If

                Grava = True

            End If


        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err))
        End Try
    End Function

    ''' <summary>
    ''' Must be set before Grava or Exclui, since both pass it to supVerificaAutorizacao.
    ''' </summary>
    Public WriteOnly Property Menu() As Object
        Set(ByVal value)
            glfMenu = value
        End Set
    End Property


    ''' <summary>
    ''' The code is written into the current row before the lookup, so it stays there even when it
    ''' is not found. On a match, the text from supRetiraRetorno goes into dsEvento and the result
    ''' is True.
    ''' </summary>
    Public Function ValidaEvento(ByVal parcdEvento As Integer, ByRef parMensagemAdvertencia As String) As Boolean
        Try

            glfDados.Fields(COLUNA_CDEVENTO).AsInteger = parcdEvento

            glbItemSelect = ProcuraEvento(glfDados.Fields(COLUNA_CDEVENTO).AsInteger)
            If glbItemSelect = "" Then
                parMensagemAdvertencia = "Código de Evento não cadastrado."
            Else
                glfDados.Fields(COLUNA_DSEVENTO).AsString = supRetiraRetorno()
                ValidaEvento = True
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err))
        End Try

    End Function


    ''' <summary>
    ''' A zero event or occurrence fails and names the column to flag, 2 or 4. Otherwise the three
    ''' codes go into the current row and dsNivel is cleared. Level 0 passes without a lookup, in
    ''' line with the LEFT JOIN in Carrega. parNrColunaAdvertencia is not reset here, so for an
    ''' unknown level it keeps the caller's value.
    ''' </summary>
    Public Function ValidaNivel(ByVal parcdEvento As Integer, ByVal parcdOcorrencia As Integer, ByVal parcdNivel As Integer, ByRef parNrColunaAdvertencia As Short, ByRef parMensagemAdvertencia As String) As Boolean
        Try
            If parcdEvento = 0 Then
                parNrColunaAdvertencia = 2
                parMensagemAdvertencia = "Esta coluna tem conteúdo obrigatório."
                Exit Function
            ElseIf parcdOcorrencia = 0 Then
                parNrColunaAdvertencia = 4
                parMensagemAdvertencia = "Esta coluna tem conteúdo obrigatório."
                Exit Function
            End If

            glfDados.Fields(COLUNA_CDEVENTO).AsInteger = parcdEvento
            glfDados.Fields(COLUNA_CDOCORRENCIA).AsInteger = parcdOcorrencia
            glfDados.Fields(COLUNA_CDNIVEL).AsInteger = parcdNivel

            glfDados.Fields(COLUNA_DSNIVEL).AsString = ""

            If glfDados.Fields(COLUNA_CDNIVEL).AsInteger = 0 Then
                ValidaNivel = True
                Exit Function
            End If

            glbItemSelect = ProcuraEventoNivel(glfDados.Fields(COLUNA_CDEVENTO).AsInteger, glfDados.Fields(COLUNA_CDOCORRENCIA).AsInteger, glfDados.Fields(COLUNA_CDNIVEL).AsInteger)
            If glbItemSelect = "" Then
                parMensagemAdvertencia = "Código de Nível não cadastrado."
            Else
                glfDados.Fields(COLUNA_DSNIVEL).AsString = supRetiraRetorno()
                ValidaNivel = True
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err))
        End Try

    End Function


    Public Function ValidaOcorrencia(ByVal parcdEvento As Integer, ByVal parcdOcorrencia As Integer, ByRef parNrColunaAdvertencia As Short, ByRef parMensagemAdvertencia As String) As Boolean
        Try
            ' Reset so that a failure not tied to a column, such as an unknown occurrence, reports
            ' column 0.
            parNrColunaAdvertencia = 0

            If parcdEvento = 0 Then
                parNrColunaAdvertencia = 2
                parMensagemAdvertencia = "Esta coluna tem conteúdo obrigatório."
                Exit Function
            End If
            glfDados.Fields(COLUNA_CDEVENTO).AsInteger = parcdEvento
            glfDados.Fields(COLUNA_CDOCORRENCIA).AsInteger = parcdOcorrencia
            ' The description is cleared first, so a failed lookup leaves it empty instead of
            ' showing the previous text.
            glfDados.Fields("DSOCORRENCIA").AsString = ""

            glbItemSelect = ProcuraEventoOcorrencia(glfDados.Fields(COLUNA_CDEVENTO).AsInteger, glfDados.Fields(COLUNA_CDOCORRENCIA).AsInteger)
            If glbItemSelect = "" Then
                parMensagemAdvertencia = "Código de Ocorrência não cadastrado."
            Else
                glfDados.Fields("DSOCORRENCIA").AsString = supRetiraRetorno()
                ValidaOcorrencia = True
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err))
        End Try

    End Function

    ''' <summary>
    ''' Returns True when the row may be deleted. PKID 0 passes at once. Otherwise the row is
    ''' refused, with a message, if GRUPOFALTAAFASTITEM has an item with tpitem 3 and this PKID. If
    ''' the query fails, it returns False with no message.
    ''' </summary>
    Public Function VerificaIntegridadeExclusao(ByVal parPKID As Object, ByRef parMensagem As String) As Boolean
        Dim rst As DAORecordset

        Try

            If parPKID = 0 Then
                VerificaIntegridadeExclusao = True
                Exit Function
            End If

            glbSQL = "select top 1 cditem from GRUPOFALTAAFASTITEM where tpitem = 3 and cditem = " & CDec(parPKID)
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enuNavegacao, glbPlataforma, rst) = True Then
                If rst.EOF = False Then
                    rst.Close()
                    VerificaIntegridadeExclusao = False
                    parMensagem = "Evento usado no Grupo de Faltas e Afastamentos."
                    Exit Function
                Else
                    rst.Close()
                End If
            Else
                Exit Function
            End If

            VerificaIntegridadeExclusao = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err))
        End Try

    End Function


End Class

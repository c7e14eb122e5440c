' Lookup helpers for the movement-history controller. Each one runs a single SQL query through
' supCreateRecordset against one of three databases: the shared catalog glbDatabase, the company
' database glbDataBaseEmpresa, or the destination company database glfDataBaseEmpresaDestino. Each
' reads only the first row, closes the recordset in a Finally block, and returns "" when the query
' cannot be opened or finds nothing. Numeric arguments pass through Val before being concatenated
' into the SQL, and date arguments are written as MM/DD/YYYY with single quotes doubled.
' LeituraEmpresa also sets glfCdEmpresa and calls Abre_DataBaseEmpresaDestino, and
' LeituraFilialDestino and LeituraLotacaoDestino return "" while that destination connection has
' an empty name. LeituraHorario returns nothing and instead fills the shared glfHorario and
' glfDescansoSemanal.
Imports VBLibrary.Strings
Imports VBLibrary.VB6
Imports System.Math
Imports VBLibrary
Imports VBLibrary.Constants.vbTriState

Imports SUControls.SUControle
Imports SULibrary
Imports SULibrary.Constants.modSUConstantes
Imports SULibrary.Constants.modSUGRID
Imports GP.Constantes
Imports GP.Mensagens
Imports SUControls.Properties

Partial Public Class clrHistoricoMovimentacao
    Inherits SUControlador

    ''' <summary>
    ''' Returns NaEmpresa for the company code and switches the controller's current company. If the
    ''' query cannot be opened, it returns "" before glfCdEmpresa is touched, so the previous
    ''' company code and destination database stay as they were.
    ''' </summary>
    Private Function LeituraEmpresa(PEmpresa) As String
        '---------------------------------------------------------------------------------------
        ' Procedure : LeituraEmpresa
        ' DataTime  : 16/10/2006 09:18
        ' Purpose   : Ler o nome da empresa..
        '---------------------------------------------------------------------------------------
        '

        Dim lineEmpresa As String
        Dim reEmpresa As DAORecordset

        lineEmpresa = ""
        ' Val keeps only a leading number, so "12A" becomes 12 and "abc" becomes 0, and only a
        ' number reaches the SQL. TOP 1 limits the read to one row.
        If Not supCreateRecordset("SELECT TOP 1 NaEmpresa FROM RolEmpresas WHERE cdEmpresa = " & CStr(Val(PEmpresa)),
                                0, glbDatabase, glbDataBaseODBC, TipoRecordset.Cadastro, glbPlataforma, reEmpresa) Then
            Return ""
        End If

        Try
            If Not reEmpresa.EOF Then
                lineEmpresa = reEmpresa!naEmpresa.Value
            End If
        Finally
            reEmpresa.Close()
        End Try
        ' This runs even when no company row was found, so an unknown positive code still becomes
        ' glfCdEmpresa and triggers Abre_DataBaseEmpresaDestino.
        glfCdEmpresa = PEmpresa
        If glfCdEmpresa > 0 Then
            Abre_DataBaseEmpresaDestino()
        End If
        Return lineEmpresa

    End Function

    ''' <summary>
    ''' Returns the marital-status description from the shared database, or "" when the query fails
    ''' or no row matches. The Return inside the Try still runs the Finally, so the recordset is
    ''' closed on every path after it opens.
    ''' </summary>
    Private Function LeituraEstadoCivil(PEstadoCivil) As String
        '---------------------------------------------------------------------------------------
        ' Procedure : LeituraEstadoCivil
        ' DataCreate  : 16/10/2006 10:04
        ' Purpose   : Ler o Estado civil
        '---------------------------------------------------------------------------------------
        '
        Dim reEstadoCivil As DAORecordset

        If Not supCreateRecordset("SELECT DsEstadoCivil FROM EstadoCivil WHERE cdEstadoCivil = " &
                                CStr(Val(PEstadoCivil)), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Cadastro,
                             glbPlataforma, reEstadoCivil) Then
            Return ""
        End If

        Try
            If Not reEstadoCivil.EOF Then
                Return reEstadoCivil!DSEstadoCivil.Value
            End If
        Finally
            reEstadoCivil.Close()
        End Try

        Return ""

    End Function

    ''' <summary>
    ''' Returns the branch name NmFilial from the destination company database. No return type is
    ''' declared, so the result is Object, but every path assigns a string. The outer Catch turns
    ''' any exception raised while checking the connection, querying or reading into "".
    ''' </summary>
    Private Function LeituraFilialDestino(PFilial)
        '---------------------------------------------------------------------------------------
        ' Procedure : LeituraFilialDestino
        ' DataCreate  : 16/10/2006 10:33
        ' Purpose   : Ler o nome da Filial com o banco SqlServer...
        '---------------------------------------------------------------------------------------
        '
        Dim reFilial As DAORecordset

        Try
            ' An empty ODBC name means no destination database is in use, so no query is
            ' attempted.
            If glfDataBaseEmpresadestinoODBC.Name = "" Then
                LeituraFilialDestino = ""
                Exit Function
            End If

            If Not supCreateRecordset("SELECT * FROM Filial where CdFilial = " & Val(PFilial),
                                     0, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC,
                                     TipoRecordset.Cadastro, glbPlataforma, reFilial) Then
                LeituraFilialDestino = ""
                Exit Function
            End If

            Try
                If Not reFilial.EOF Then
                    LeituraFilialDestino = reFilial!NmFilial.Value
                    ' Exit Function inside the inner Try still runs its Finally, so the recordset
                    ' is closed before returning.
                    Exit Function
                End If
            Finally
                reFilial.Close()
            End Try

            LeituraFilialDestino = ""
        Catch excecao As Exception
            LeituraFilialDestino = ""
        End Try

    End Function

    ''' <summary>
    ''' Builds the work-hour lines of a schedule into glfHorario, with slot 0 left unused, and
    ''' records the weekly rest day name in glfDescansoSemanal. Both are read from the company
    ''' database: first the Escala row, then one Horario query per selected code.
    ''' </summary>
    Private Sub LeituraHorario(PEscala)
        '---------------------------------------------------------------------------------------
        ' Procedure : LeituraHorario
        ' DataCreate  : 16/10/2006 10:37
        ' Purpose   : Ler o horário da escala...
        '---------------------------------------------------------------------------------------
        '
        Dim jporg As Short, ikey As Short, ikeyAtual As Short
        Dim listaHorario() As typEscala
        Dim reEscala As DAORecordset
        Dim reHorario As DAORecordset
        Dim iDia As Short, maxDias As Short
        Dim aDiaSemana As Short
        Dim cdEscala As String

        ' The reset happens before any early exit, so a failed or empty lookup leaves glfHorario
        ' holding only the unused slot 0.
        ReDim glfHorario(0)

        'BUSCAR A ESCALA
        If Not supCreateRecordset("SELECT * FROM Escala where cdEscala = " &
                                Val(PEscala), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                             TipoRecordset.Cadastro, glbPlataforma, reEscala) Then
            Exit Sub
        End If
        If reEscala.EOF Then
            Exit Sub
        End If

        Try
            ' NrDias sets how many 33-character day blocks of dsConteudo are examined.
            maxDias = CShort(reEscala!NrDias.Value)
            cdEscala = CStr(reEscala!dsConteudo.Value)
        Finally
            reEscala.Close()
        End Try

        ' Index 0 of listaHorario stays unused; codes are stored from index 1, which is why the
        ' second loop starts at 1.
        ReDim listaHorario(0)

        'VERIFICAR O QUE CONTEM O CAMPO ESCALA (QUE É TEXTO)
        For iDia = 1 To maxDias

            ' Day n occupies characters 33n-32 to 33n, and its schedule code is the 4 characters
            ' starting one position later. For example, day 2 spans characters 34 to 66, and its
            ' code is read from characters 35 to 38. Mid returns "" past the end of the text, so
            ' days beyond the stored content are skipped.
            If Mid(cdEscala, (iDia * 33) - 32, 33) <> "" Then
                ' A code that formats as "0" marks a rest day; any other code is appended to
                ' listaHorario.
                If Format6(Mid(cdEscala, (iDia * 33) - 31, 4), "0") <> "0" Then
                    ReDim Preserve listaHorario(UBound6(listaHorario) + 1)
                    listaHorario(UBound6(listaHorario)).cdHorario = Format6(Mid(cdEscala, (iDia * 33) - 31, 4), "0")
                Else
                    ' The weekday value is a 1-based index into a table of 7-character names: 1
                    ' starts at character 1 ("DOMINGO"), and 3 starts at character 15 ("TERÇA"
                    ' after Trim). When several days are rest days, the last one processed wins.
                    aDiaSemana = diasemanarepouso(Now(), iDia, 7)
                    glfDescansoSemanal = Trim(Mid("DOMINGOSEGUNDATERÇA  QUARTA QUINTA SEXTA  SÁBADO ", (aDiaSemana * 7) - 6, 7))
                End If
            End If

        Next

        ' jporg starts as -1 (True), so only the first pass seeds ikeyAtual with the first code
        ' and then clears the flag.
        jporg = -1

        For iDia = 1 To UBound6(listaHorario)
            If jporg Then
                ikeyAtual = Val(listaHorario(iDia).cdHorario)
                jporg = 0
            End If
            ' A Horario query runs only when ikey, the code of the last schedule queried, differs
            ' from ikeyAtual.
            If ikey <> ikeyAtual Then

                If Not supCreateRecordset("SELECT * FROM Horario where cdHorario = " &
                                        CStr(Val(listaHorario(iDia).cdHorario)),
                                     0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                     TipoRecordset.Cadastro, glbPlataforma, reHorario) Then
                    ' On a query failure the sub exits with whatever lines glfHorario already
                    ' holds.
                    Exit Sub
                End If

                While Not reHorario.EOF
                    ' The first row grows glfHorario to bound 1 and fills slot 1. Any later row
                    ' finds the bound at 1, so it overwrites slot 1 with the "Conforme Escala de
                    ' Trabalho" text and sets the rest day to the same phrase. As a result,
                    ' glfHorario never grows past index 1.
                    If UBound6(glfHorario) = 1 Then
                        glfHorario(1) = "  Conforme Escala de Trabalho"
                        glfDescansoSemanal = "Conforme Escala de Trabalho"
                    Else
                        ReDim Preserve glfHorario(UBound6(glfHorario) + 1)
                        glfHorario(UBound6(glfHorario)) = " Entrada: " & Format6(reHorario!HrEntrada.Value, "00:00") &
                                                          " Intervalo(De): " & Format6(reHorario!HrInicioIntervalo.Value, "00:00") &
                                                          " Até: " & Format6(reHorario!HrFimIntervalo.Value, "00:00") &
                                                          " Saida: " & Format6(reHorario!hrSaida.Value, "00:00")
                    End If
                    reHorario.MoveNext()
                End While

                reHorario.Close()

                ' ikeyAtual is then set to the current code on every pass, and the next pass
                ' compares against it.
                ikey = Val(listaHorario(iDia).cdHorario)
            End If
            ikeyAtual = Val(listaHorario(iDia).cdHorario)
        Next

    End Sub

    ''' <summary>
    ''' Returns the lotação as the masked code, a hyphen, and the name. The code is formatted by
    ''' supEditaMascara using the organogram's dsMascara. A null PData selects
    ''' glbcdOrganogramaPrincipal; any other value lets OrganogramaPrincipalPorCompetencia choose
    ''' the organogram for that date.
    ''' </summary>
    Private Function LeituraLotacao(PLocal As String, PData As String) As String
        '---------------------------------------------------------------------------------------
        ' Procedure : LeituraLotacao
        ' DataCreate  : 16/10/2006 10:59
        ' Purpose   : Ler a descricao da lotação..
        '---------------------------------------------------------------------------------------
        '
        Dim reDsLotacao As DAORecordset
        Dim PDSLOTACAO As String
        Dim cdOrganograma As Short

        If IsNull(PData) Then
            cdOrganograma = glbcdOrganogramaPrincipal
        Else
            cdOrganograma = OrganogramaPrincipalPorCompetencia(PData)
        End If

        ' The join restricts Lotacao to the chosen organogram and local and brings in Organograma
        ' for the mask. Only the first matching row is used.
        If Not supCreateRecordset("SELECT *
            FROM Lotacao, Organograma
            WHERE Lotacao.CdOrganograma = " & cdOrganograma & "
            	AND cdLocal = " & Val(PLocal) & "
            	AND Organograma.cdOrganograma = Lotacao.cdOrganograma",
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.Cadastro, glbPlataforma, reDsLotacao) Then
            Return ""
        End If

        Try
            If Not reDsLotacao.EOF Then
                PDSLOTACAO = supEditaMascara(reDsLotacao!cdLotacao.Value, reDsLotacao!dsMascara.Value) &
                             "-" & reDsLotacao!nmLotacao.Value
                Return PDSLOTACAO
            End If
        Finally
            reDsLotacao.Close()
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Returns the manually entered transfer description from HistoricoLotacaoInfMan. The row must
    ''' match registration, contract sequence, local and transfer date.
    ''' </summary>
    Private Function LeituraLotacaoManualInformado(PMat, pseq, PLocal, PData) As String
        '---------------------------------------------------------------------------------------
        ' Procedure : LeituraLotacaoManualInformado
        ' DataCreate  : 16/10/2006 10:59
        ' Purpose   : Ler a descricao da lotação..
        '---------------------------------------------------------------------------------------
        '
        Dim reDsLotacao As DAORecordset
        Dim PDSLOTACAO As String

        ' A local that Val reads as 0 returns "" without querying.
        If Val(PLocal) = 0 Then
            Return ""
        End If

        ' The date is written month-first, so day 5 of month 3 becomes 03/05/YYYY; any single
        ' quote in the formatted value is doubled.
        If Not supCreateRecordset("SELECT dsLocalTransf
            FROM HistoricoLotacaoInfMan
            WHERE cdMatricula = " & Val(PMat) & "
            	AND sqContrato = " & Val(pseq) & "
            	AND cdLocalTransf = " & Val(PLocal) & "
            	AND dtTransferencia = '" & Replace(Format6(PData, "MM/DD/YYYY"), "'", "''") & "'",
                                     0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.Cadastro, glbPlataforma, reDsLotacao) Then
            Return ""
        End If

        Try
            If Not reDsLotacao.EOF Then
                PDSLOTACAO = reDsLotacao!dsLocalTransf.Value
                Return PDSLOTACAO
            End If
        Finally
            reDsLotacao.Close()
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Runs the same query as LeituraLotacaoManualInformado but has no zero-local check, so a local
    ''' of 0 still searches for cdLocalTransf = 0.
    ''' </summary>
    Private Function LeituraLocalTransferenciaManualInformado(PMat, pseq, PLocal, PData) As String
        '---------------------------------------------------------------------------------------
        ' Procedure : LeituraLocalTransferenciaManualInformado
        ' DataCreate  : 16/10/2006 10:59
        ' Purpose   : Ler a descricao do local de transferência..
        '---------------------------------------------------------------------------------------
        '
        Dim reDsLotacao As DAORecordset
        Dim PDSLOTACAO As String

        If Not supCreateRecordset("SELECT dsLocalTransf
            FROM HistoricoLotacaoInfMan
            WHERE cdMatricula = " & Val(PMat) & "
            	AND sqContrato = " & Val(pseq) & "
            	AND cdLocalTransf = " & Val(PLocal) & "
            	AND dtTransferencia = '" & Replace(Format6(PData, "MM/DD/YYYY"), "'", "''") & "'",
                                     0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.Cadastro, glbPlataforma, reDsLotacao) Then
            Return ""
        End If

        Try
            If Not reDsLotacao.EOF Then
                PDSLOTACAO = reDsLotacao!dsLocalTransf.Value
                Return PDSLOTACAO
            End If
        Finally
            reDsLotacao.Close()
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Follows the same pattern, but matches on cdFilialTransf and returns dsFilialTransf, the
    ''' manually entered branch description for that transfer date.
    ''' </summary>
    Private Function LeituraFilialManualInformado(PMat, pseq, PFilial, PData) As String
        '---------------------------------------------------------------------------------------
        ' Procedure : LeituraFilialManualInformado
        ' DataCreate  : 16/10/2006 10:59
        ' Purpose   : Ler a descricao da filial..
        '---------------------------------------------------------------------------------------
        '
        Dim reDsLotacao As DAORecordset
        Dim PDSLOTACAO As String

        If Not supCreateRecordset("SELECT dsFilialTransf
            FROM HistoricoLotacaoInfMan
            WHERE cdMatricula = " & Val(PMat) & "
            	AND sqContrato = " & Val(pseq) & "
            	AND cdFilialTransf = " & Val(PFilial) & "
            	AND dtTransferencia = '" & Replace(Format6(PData, "MM/DD/YYYY"), "'", "''") & "'",
                                     0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.Cadastro, glbPlataforma, reDsLotacao) Then
            Return ""
        End If

        Try
            If Not reDsLotacao.EOF Then
                PDSLOTACAO = reDsLotacao!dsFilialTransf.Value
                Return PDSLOTACAO
            End If
        Finally
            reDsLotacao.Close()
        End Try
        Return ""

    End Function

    ''' <summary>
    ''' Returns the local code, a hyphen, and dsLocal from the destination company database. The
    ''' organogram filter uses glbcdOrganogramaPrincipal, not a value read from the destination
    ''' database. Any exception is turned into "".
    ''' </summary>
    Private Function LeituraLotacaoDestino(PLocal) As String
        '---------------------------------------------------------------------------------------
        ' Procedure : LeituraLotacaoDestino
        ' DataCreate  : 16/10/2006 11:09
        ' Purpose   : Ler a descricao da lotação..
        '---------------------------------------------------------------------------------------
        '
        Dim reDsLotacao As DAORecordset

        Try

            ' The same empty-name guard as LeituraFilialDestino prevents querying when no
            ' destination database is in use.
            If glfDataBaseEmpresadestinoODBC.Name = "" Then
                LeituraLotacaoDestino = ""
                Exit Function
            End If

            ' LOCAL is tied to Lotacao only through the repeated cdLocal filter; Organograma is
            ' joined on cdOrganograma.
            If Not supCreateRecordset("SELECT 
                	Lotacao.*
                	,dsLocal
                FROM Lotacao, Organograma, LOCAL
                WHERE Lotacao.CdOrganograma = " & glbcdOrganogramaPrincipal & "
                	AND Lotacao.cdLocal = " & Val(PLocal) & "
                	AND LOCAL.cdLocal = " & Val(PLocal) & "
                	AND Organograma.cdOrganograma = Lotacao.cdOrganograma",
                                  0, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC,
                               TipoRecordset.Cadastro, glbPlataforma, reDsLotacao) Then
                LeituraLotacaoDestino = ""
                Exit Function
            End If

            Try
                If Not reDsLotacao.EOF Then
                    LeituraLotacaoDestino = reDsLotacao!cdlocal.Value & "-" &
                                                reDsLotacao!dsLocal.Value
                    ' Exit Function still runs the Finally, so the recordset is closed before
                    ' returning.
                    Exit Function
                End If
            Finally
                reDsLotacao.Close()
            End Try

        Catch excecao As Exception
            LeituraLotacaoDestino = ""
        End Try
    End Function

    ''' <summary>
    ''' Returns dsNacionalidade from the shared database, or "" when the query fails or no row
    ''' matches.
    ''' </summary>
    Private Function LeituraNacionalidade(PNacionalidade) As String
        '---------------------------------------------------------------------------------------
        ' Procedure : LeituraNacionalidade
        ' DataCreate  : 16/10/2006 11:20
        ' Purpose   : Ler nacionalidade
        '---------------------------------------------------------------------------------------
        '
        Dim reNacionalidade As DAORecordset

        If Not supCreateRecordset("SELECT * FROM Nacionalidade WHERE cdNacionalidade = " &
                                CStr(Val(PNacionalidade)), 0, glbDatabase, glbDataBaseODBC,
                             TipoRecordset.Cadastro, glbPlataforma, reNacionalidade) Then
            Return ""
        End If

        Try
            If Not reNacionalidade.EOF Then
                Return reNacionalidade!dsNacionalidade.Value
            End If
        Finally
            reNacionalidade.Close()
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' Returns the leave-reason description from the company database, or "" when the query fails
    ''' or the code matches no row.
    ''' </summary>
    Private Function LeMotivoAfastamento(ByVal PMotivo) As String
        '---------------------------------------------------------------------------------------
        ' Procedure : LeMotivoAfastamento
        ' Purpose   : Retorna Motivo do Afastamento
        '---------------------------------------------------------------------------------------

        Dim rsMotivoAf As DAORecordset

        If Not supCreateRecordset("SELECT 
                CdAfastamento
                ,DsAfastamento 
            FROM MotivoAfastamento 
            WHERE CdAfastamento = " & Val(PMotivo), 0,
                               glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                             TipoRecordset.Cadastro, glbPlataforma, rsMotivoAf) Then
            Return ""
        End If

        Try
            If Not rsMotivoAf.EOF Then
                Return rsMotivoAf!dsAfastamento.Value
            End If
        Finally
            rsMotivoAf.Close()
        End Try

        Return ""

    End Function

    ''' <summary>
    ''' Empties each history grid on the screen: every grid's Dados is cleared with DeleteAll, then
    ''' Atualiza is called on that grid.
    ''' </summary>
    Private Sub Limpa_Grid()
        '---------------------------------------------------------------------------------------
        ' Procedure : Limpa_Grid
        ' Criacao   : 21/05/2007
        ' Purpose   : Limpar o Grid
        '---------------------------------------------------------------------------------------
        Try
            'Histórico de Afastamento
            glfHistoricoAfastamento.Dados.DeleteAll()
            glfHistoricoAfastamento.Atualiza()

            'Histórico de Cargo e Função
            glfHistoricoCargo.Dados.DeleteAll()
            glfHistoricoCargo.Atualiza()

            'Histórico Salarial
            glfHistoricoSalarial.Dados.DeleteAll()
            glfHistoricoSalarial.Atualiza()

            'Histórico de Lotação
            glfHistoricoLotacao.Dados.DeleteAll()
            glfHistoricoLotacao.Atualiza()

            'Histórico de Férias
            glfHistoricoFerias.Dados.DeleteAll()
            glfHistoricoFerias.Atualiza()

            'Histórico de Vínculo
            glfHistoricoVinculo.Dados.DeleteAll()
            glfHistoricoVinculo.Atualiza()

            'Faixa de Tempo
            glfFaixaTempo.Dados.DeleteAll()
            glfFaixaTempo.Atualiza()

            'Contatos Suplementares
            glfContatoSuplementar.Dados.DeleteAll()
            glfContatoSuplementar.Atualiza()

            'Histórico de Beneficiários
            glfHistoricoBeneficiarios.Dados.DeleteAll()
            glfHistoricoBeneficiarios.Atualiza()

            'Distribuição por Local Contábil
            glfGridLocalContabil.Dados.DeleteAll()
            glfGridLocalContabil.Atualiza()
        Catch excecao As Exception
            ' Any error is passed to supTrataErro with Err. Because a single Try covers every
            ' grid, an exception in one grid leaves the grids after it uncleared.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class

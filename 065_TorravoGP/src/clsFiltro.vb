' Keeps one saved filter (a code, a description and an ordered collection of clsFiltroCondicao
' items) and turns it into SQL fragments. FiltroCarrega fills the fields from the FiltroNovo and
' FiltroCondicaoNovo tables, FiltroGrava rewrites both tables from the fields, and Exclui removes
' them; these statements run through supCreateRecordset with the glb connection globals. Once the
' collection is set, FiltroTabelas, FiltroInnerJoin, ObtemCamposJoin and FiltroWhere each walk it
' in order. They produce the table list, the join text, the implicit join predicates and the WHERE
' body that a caller puts together into one query. Acima and Abaixo reorder the collection in
' memory and renumber nrSequencia; nothing is stored until FiltroGrava runs.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports System.Windows.Forms
Imports VBLibrary
Imports GP.Dominio
Imports GP.DAO

''' <summary>
''' Each instance holds one filter. The methods that walk the conditions need ColFiltroCondicao to
''' be set first, either through the property or through FiltroCarrega, because nothing else in the
''' class creates the collection and reading Count on Nothing raises an error.
''' </summary>
Public Class clsFiltro

    
    ''' <summary>
    ''' Filter key. It is written unquoted into the cdFiltro conditions of the delete, insert and
    ''' condition queries, so it decides which stored rows Exclui, FiltroGrava and
    ''' ObtemCampoCondicaoporTabela act on.
    ''' </summary>
    Private loccdFiltro As Short 'local copy
    ''' <summary>
    ''' Description stored in FiltroNovo.dsFiltro. FiltroCarrega overwrites it and FiltroGrava
    ''' writes it back.
    ''' </summary>
    Private locdsFiltro As String = "" 'local copy
    ''' <summary>
    ''' Ordered clsFiltroCondicao items, at positions 1 to Count. The SQL builders emit them in this
    ''' order, and Acima and Abaixo replace the whole collection with a new one instead of editing
    ''' it.
    ''' </summary>
    Private locColFiltroCondicao As Collection 'local copy
    ''' <summary>
    ''' Menu tag handed to supLogAtualizacao. FiltroGrava skips its log entry when this is Nothing;
    ''' Exclui passes it on without checking.
    ''' </summary>
    Private loctagMenu As Object 'local copy

    Public Property cdFiltro() As Short
        Get
            cdFiltro = loccdFiltro
        End Get
        Set(ByVal Value As Short)
            loccdFiltro = Value
        End Set
    End Property

    Public Property DsFiltro() As String
        Get
            DsFiltro = locdsFiltro
        End Get
        Set(ByVal Value As String)
            locdsFiltro = Value
        End Set
    End Property

    ''' <summary>
    ''' Get and Set pass the collection by reference, so a caller's changes to the returned items
    ''' are seen here. After Acima or Abaixo, however, a reference obtained earlier still points at
    ''' the old collection.
    ''' </summary>
    Public Property ColFiltroCondicao() As Collection
        Get
            ColFiltroCondicao = locColFiltroCondicao
        End Get
        Set(ByVal Value As Collection)
            locColFiltroCondicao = Value
        End Set
    End Property

    Public Property tagMenu() As Object
        Get
            tagMenu = loctagMenu
        End Get
        Set(ByVal Value As Object)

            loctagMenu = Value

        End Set
    End Property

    ''' <summary>
    ''' Deletes the conditions and then the header of the filter in loccdFiltro, and records the
    ''' deletion through supLogAtualizacao. It returns True only when all three steps succeed; a
    ''' runtime error or any failed step leaves the False set at the start.
    ''' </summary>
    Public Function Exclui() As Boolean
        On Error GoTo Trata_Erro

        Exclui = False

        ' Conditions are deleted first. If the header delete then fails, the result is a header
        ' without conditions rather than conditions without a header.
        glbSQL = "DELETE FROM FiltroCondicaoNovo WHERE cdFiltro = " & loccdFiltro
        ' Here and at every other supCreateRecordset call in this class, a True result is handled
        ' as a failure. The 0 and dbOpenDynaset arguments are the same in all of these calls.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
            GoTo Trata_Erro
        End If

        glbSQL = "DELETE FROM FiltroNovo WHERE cdFiltro = " & loccdFiltro
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
            GoTo Trata_Erro
        End If

        ' The log text carries the key: loccdFiltro 7 gives "EXC FILTRO-cdFiltro = 7".
        If Not supLogAtualizacao(loctagMenu, "EXC FILTRO-cdFiltro = " & loccdFiltro) Then
            GoTo Trata_Erro
        End If

        Exclui = True

        Exit Function

Trata_Erro:

        Exit Function

    End Function

    ''' <summary>
    ''' Opens the shared lookup screen over FiltroNovo and returns the chosen cdFiltro. It returns 0
    ''' when no row is chosen or an error occurs, and it changes none of this object's fields.
    ''' </summary>
    Public Function FiltroConsulta() As Short

        On Error GoTo Trata_Erro

        FiltroConsulta = 0

        ' The lookup reads its data source from globals. When glbPlataforma is 1 it uses the
        ' database name and an empty connect string; otherwise it uses an empty name and the ODBC
        ' connect string.
        If glbPlataforma = 1 Then

            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name

        Else

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

        End If

        ' These globals describe the grid. glbCampo, glbTamanhoColunas and glbNomeColunas are
        ' paired by position (two columns), and glbRetorno names the column whose value comes back
        ' in glbItemSelect.
        glbTituloConsulta = "Filtro"
        glbNomeTabela = "FiltroNovo"
        glbCampo = "[cdFiltro] [dsFiltro]"
        glbTamanhoColunas = "10 35"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdFiltro"
        ' Only filters with cdFiltro below 10000 are listed.
        glbSQL = "SELECT * FROM FiltroNovo WHERE cdFiltro < 10000"
        supConsultaTabela("", Nothing)


        ' An empty glbItemSelect means no row was picked. CShort raises on non-numeric text, which
        ' jumps to Trata_Erro and returns 0.
        If glbItemSelect <> "" Then
            FiltroConsulta = CShort(glbItemSelect)
            Exit Function
        End If

        Exit Function

Trata_Erro:

        FiltroConsulta = 0
        Exit Function

    End Function

    ''' <summary>
    ''' Replaces the stored filter with this object's state. It deletes the existing conditions and
    ''' header for loccdFiltro, inserts the header, inserts one FiltroCondicaoNovo row per
    ''' collection item, and finally logs the change when tagMenu is set.
    ''' </summary>
    Public Function FiltroGrava() As Boolean
        On Error GoTo Trata_Erro
        Dim loccont As Short

        ' The result becomes True only inside the condition loop. A filter whose collection is
        ' empty therefore returns False even though its header row was written.
        FiltroGrava = False

        ' Deleting before inserting lets the same method store both new filters and edited ones
        ' under the same key.
        glbSQL = "DELETE FROM FiltroCondicaoNovo WHERE cdFiltro = " & loccdFiltro

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
            GoTo Trata_Erro
        End If

        glbSQL = "DELETE FROM FiltroNovo WHERE cdFiltro = " & loccdFiltro

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
            GoTo Trata_Erro
        End If

        ' Text columns are passed through supDuplicaAspas and wrapped in Chr(34) double-quote
        ' characters; numeric columns are concatenated as they are.
        glbSQL = "INSERT INTO FiltroNovo (" & "cdFiltro, " & "dsFiltro) " & "VALUES (" & loccdFiltro & ", " & Chr(34) & supDuplicaAspas(locdsFiltro) & Chr(34) & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
            GoTo Trata_Erro
        End If

        ' If the collection is Nothing, Count raises here. The error goes to Trata_Erro and the
        ' method returns False, with the header already rewritten.
        For loccont = 1 To locColFiltroCondicao.Count

            ' Each row takes cdFiltro from the item itself, not from loccdFiltro, so items must
            ' carry the filter's key for FiltroCarrega to read them back. nrSequencia,
            ' idInicioBloco and idFimBloco are written unquoted.
            glbSQL = "INSERT INTO FiltroCondicaoNovo (" & "cdFiltro," & "nrSequencia," & "nmTabela," & "nmCampo," & "dsCondicao," & "dsCriterio_Operacao," & "vlFiltro," & "idInicioBloco," & "IdFimBloco )" & " VALUES " & " ( " & locColFiltroCondicao(loccont).cdFiltro & ", " & locColFiltroCondicao(loccont).nrSequencia & ", " & Chr(34) & supDuplicaAspas(locColFiltroCondicao(loccont).nmTabela) & Chr(34) & ", " & Chr(34) & supDuplicaAspas(locColFiltroCondicao(loccont).nmCampo) & Chr(34) & ", " & Chr(34) & supDuplicaAspas(locColFiltroCondicao(loccont).dsCondicao) & Chr(34) & ", " & Chr(34) & supDuplicaAspas(locColFiltroCondicao(loccont).dsCriterio_Operacao) & Chr(34) & ", " & Chr(34) & supDuplicaAspas(locColFiltroCondicao(loccont).vlFiltro) & Chr(34) & ", " & locColFiltroCondicao(loccont).idInicioBloco & ", " & locColFiltroCondicao(loccont).idFimBloco & ")"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                GoTo Trata_Erro
            End If

            FiltroGrava = True

        Next loccont

        ' Without a menu tag, no log entry is written and the True set by the loop is returned.
        If loctagMenu Is Nothing Then
            Exit Function
        End If

        ' If logging fails, execution jumps to Trata_Erro, but the True already set by the loop is
        ' still the value returned.
        If Not supLogAtualizacao(loctagMenu, "INC FiltroNovo-cdFiltro:" & loccdFiltro) Then
            GoTo Trata_Erro
        End If

        Exit Function

Trata_Erro:

        Exit Function

    End Function

    ''' <summary>
    ''' Always returns True; no other method in this class calls it.
    ''' </summary>
    Public Function VerificaIntegridadeReferencialExclusao() As Boolean

        VerificaIntegridadeReferencialExclusao = True

    End Function

    ''' <summary>
    ''' Loads filter parcdFiltro into this object. The header row sets loccdFiltro and locdsFiltro,
    ''' and its conditions become a new collection. Returns True when the header exists, even if it
    ''' has no conditions, and False when it does not or when an error occurs.
    ''' </summary>
    Public Function FiltroCarrega(ByVal parcdFiltro As Short) As Boolean

        Dim locRstFiltro As DAORecordset
        Dim locRstFiltroCondicao As DAORecordset

        ' This local variable shadows the field of the same name. The field itself is reached only
        ' through the ColFiltroCondicao property further down.
        Dim locColFiltroCondicao As New Collection

        Dim locFiltroCondicao As clsFiltroCondicao

        On Error GoTo Trata_Erro

        FiltroCarrega = False

        ' parcdFiltro is concatenated into the query, and loccdFiltro is only replaced once a row
        ' is found.
        If supCreateRecordset("SELECT * FROM FiltroNovo Where cdFiltro = " & parcdFiltro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, locRstFiltro) Then
            GoTo Trata_Erro
        End If

        ' When no header matches, no field changes and False is returned.
        If Not locRstFiltro.EOF Then

            FiltroCarrega = True

            loccdFiltro = locRstFiltro("cdFiltro").Value
            locdsFiltro = locRstFiltro("DsFiltro").Value

            'le as condições cadastradas
            If supCreateRecordset("SELECT * FROM FiltroCondicaoNovo" & " Where FiltroCondicaoNovo.cdFiltro = " & loccdFiltro & " ORDER BY FiltroCondicaoNovo.cdFiltro", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, locRstFiltroCondicao) Then
                GoTo Trata_Erro
            End If

            ' With no condition rows the property is not set, so the collection from any earlier
            ' load or assignment is kept alongside the new key and description.
            If Not locRstFiltroCondicao.EOF Then
                ' A new clsFiltroCondicao is created after each Add, so every entry in the
                ' collection is a separate object.
                locFiltroCondicao = New clsFiltroCondicao

                While Not locRstFiltroCondicao.EOF
                    locFiltroCondicao.cdFiltro = locRstFiltroCondicao("cdFiltro").Value
                    locFiltroCondicao.nrSequencia = locRstFiltroCondicao("nrSequencia").Value
                    locFiltroCondicao.nmTabela = locRstFiltroCondicao("nmTabela").Value
                    locFiltroCondicao.nmCampo = locRstFiltroCondicao("nmCampo").Value
                    locFiltroCondicao.dsCondicao = locRstFiltroCondicao("dsCondicao").Value
                    locFiltroCondicao.dsCriterio_Operacao = locRstFiltroCondicao("dsCriterio_Operacao").Value
                    locFiltroCondicao.vlFiltro = locRstFiltroCondicao("vlFiltro").Value
                    locFiltroCondicao.idInicioBloco = locRstFiltroCondicao("idInicioBloco").Value
                    locFiltroCondicao.idFimBloco = locRstFiltroCondicao("idFimBloco").Value

                    locColFiltroCondicao.Add(locFiltroCondicao)

                    locFiltroCondicao = Nothing
                    locFiltroCondicao = New clsFiltroCondicao

                    locRstFiltroCondicao.MoveNext()
                End While

                ' Setting the property replaces the field with the newly filled collection.
                ColFiltroCondicao = locColFiltroCondicao

                locColFiltroCondicao = Nothing
                locFiltroCondicao = Nothing

                locRstFiltroCondicao.Close()

            End If

        End If

        ' The header recordset is closed whether or not it returned a row.
        locRstFiltro.Close()

        Exit Function

' Errors from the queries or from reading a missing column end here with False. Fields already
' assigned before the error keep their new values.
Trata_Erro:

        FiltroCarrega = False

        Exit Function

    End Function

    ''' <summary>
    ''' Moves the condition at position parnrLinha one place up. It rebuilds the collection, swaps
    ''' the item with the one before it and renumbers every item's nrSequencia to its new position.
    ''' Returns True when a swap happens; a parnrLinha of 1 or less copies the items in their
    ''' current order and returns False.
    ''' </summary>
    Public Function Acima(ByVal parnrLinha As Short) As Boolean

        Dim loccont As Short
        Dim locColFiltroCondicaoTemp As New Collection
        Dim locFiltroCondicao As clsFiltroCondicao
        Dim locFiltroCondicao2 As clsFiltroCondicao

        Acima = False

        ' Count is read once, when the loop starts. The loop variable is bumped inside the swap
        ' branch so that the item above, already added, is not copied a second time.
        For loccont = 1 To locColFiltroCondicao.Count
            ' The swap is emitted when the loop reaches the slot above the moving item. With three
            ' items and parnrLinha 3: item 1 is copied; at loccont 2 the old item 3 is added with
            ' sequence 2 and the old item 2 with sequence 3; loccont then becomes 3, so the loop
            ' ends.
            If loccont = parnrLinha - 1 And parnrLinha > 1 Then
                loccont = loccont + 1
                locFiltroCondicao = New clsFiltroCondicao
                locFiltroCondicao.cdFiltro = locColFiltroCondicao.Item(parnrLinha).cdFiltro
                locFiltroCondicao.nrSequencia = parnrLinha - 1
                locFiltroCondicao.nmTabela = locColFiltroCondicao.Item(parnrLinha).nmTabela
                locFiltroCondicao.nmCampo = locColFiltroCondicao.Item(parnrLinha).nmCampo
                locFiltroCondicao.dsCondicao = locColFiltroCondicao.Item(parnrLinha).dsCondicao
                ' The operator is copied only when the item does not land in position 1. An item
                ' moved to the top is left with its operator unset.
                If parnrLinha > 2 Then
                    locFiltroCondicao.dsCriterio_Operacao = locColFiltroCondicao.Item(parnrLinha).dsCriterio_Operacao
                End If
                locFiltroCondicao.vlFiltro = locColFiltroCondicao.Item(parnrLinha).vlFiltro
                locFiltroCondicao.idInicioBloco = locColFiltroCondicao.Item(parnrLinha).idInicioBloco
                locFiltroCondicao.idFimBloco = locColFiltroCondicao.Item(parnrLinha).idFimBloco

                locColFiltroCondicaoTemp.Add(locFiltroCondicao)
                locFiltroCondicao = Nothing

                locFiltroCondicao2 = New clsFiltroCondicao
                locFiltroCondicao2.cdFiltro = locColFiltroCondicao.Item(parnrLinha - 1).cdFiltro
                locFiltroCondicao2.nrSequencia = parnrLinha
                locFiltroCondicao2.nmTabela = locColFiltroCondicao.Item(parnrLinha - 1).nmTabela
                locFiltroCondicao2.nmCampo = locColFiltroCondicao.Item(parnrLinha - 1).nmCampo
                locFiltroCondicao2.dsCondicao = locColFiltroCondicao.Item(parnrLinha - 1).dsCondicao
                ' This test is always true inside this branch, so the item moving down keeps its
                ' own operator, even when it was the first item.
                If parnrLinha > 1 Then
                    locFiltroCondicao2.dsCriterio_Operacao = locColFiltroCondicao.Item(parnrLinha - 1).dsCriterio_Operacao
                End If
                locFiltroCondicao2.vlFiltro = locColFiltroCondicao.Item(parnrLinha - 1).vlFiltro
                locFiltroCondicao2.idInicioBloco = locColFiltroCondicao.Item(parnrLinha - 1).idInicioBloco
                locFiltroCondicao2.idFimBloco = locColFiltroCondicao.Item(parnrLinha - 1).idFimBloco

                locColFiltroCondicaoTemp.Add(locFiltroCondicao2)
                locFiltroCondicao2 = Nothing

                Acima = True
            Else

                ' Items outside the swap are copied as new objects as well, so no object is shared
                ' between the old and new collections.
                locFiltroCondicao = New clsFiltroCondicao
                locFiltroCondicao.cdFiltro = locColFiltroCondicao.Item(loccont).cdFiltro
                locFiltroCondicao.nrSequencia = loccont
                locFiltroCondicao.nmTabela = locColFiltroCondicao.Item(loccont).nmTabela
                locFiltroCondicao.nmCampo = locColFiltroCondicao.Item(loccont).nmCampo
                locFiltroCondicao.dsCondicao = locColFiltroCondicao.Item(loccont).dsCondicao
                locFiltroCondicao.dsCriterio_Operacao = locColFiltroCondicao.Item(loccont).dsCriterio_Operacao
                locFiltroCondicao.vlFiltro = locColFiltroCondicao.Item(loccont).vlFiltro
                locFiltroCondicao.idInicioBloco = locColFiltroCondicao.Item(loccont).idInicioBloco
                locFiltroCondicao.idFimBloco = locColFiltroCondicao.Item(loccont).idFimBloco

                locColFiltroCondicaoTemp.Add(locFiltroCondicao)
                locFiltroCondicao = Nothing

            End If
        Next loccont

        ' The field now holds the new collection; references obtained earlier through
        ' ColFiltroCondicao still see the old order.
        locColFiltroCondicao = locColFiltroCondicaoTemp

        locColFiltroCondicaoTemp = Nothing

    End Function

    ''' <summary>
    ''' Moves the condition at position parnrLinha one place down, mirroring Acima: it rebuilds the
    ''' collection and renumbers nrSequencia. Returns True on a swap. For the last item, or any
    ''' position outside 1 to Count minus 1, the order is unchanged and it returns False.
    ''' </summary>
    Public Function Abaixo(ByVal parnrLinha As Short) As Boolean

        Dim loccont As Short
        Dim locColFiltroCondicaoTemp As New Collection
        Dim locFiltroCondicao As clsFiltroCondicao
        Dim locFiltroCondicao2 As clsFiltroCondicao

        Abaixo = False

        For loccont = 1 To locColFiltroCondicao.Count

            ' With three items and parnrLinha 1: the old item 2 is added with sequence 1 and the
            ' old item 1 with sequence 2. loccont is then bumped to 2, so the next pass copies
            ' item 3.
            If loccont = parnrLinha And parnrLinha < locColFiltroCondicao.Count Then
                locFiltroCondicao2 = New clsFiltroCondicao
                locFiltroCondicao2.cdFiltro = locColFiltroCondicao.Item(parnrLinha + 1).cdFiltro
                locFiltroCondicao2.nrSequencia = parnrLinha
                locFiltroCondicao2.nmTabela = locColFiltroCondicao.Item(parnrLinha + 1).nmTabela
                locFiltroCondicao2.nmCampo = locColFiltroCondicao.Item(parnrLinha + 1).nmCampo
                locFiltroCondicao2.dsCondicao = locColFiltroCondicao.Item(parnrLinha + 1).dsCondicao
                ' When the item rising into position 1 is written, its operator is left unset.
                If parnrLinha > 1 Then
                    locFiltroCondicao2.dsCriterio_Operacao = locColFiltroCondicao.Item(parnrLinha + 1).dsCriterio_Operacao
                End If
                locFiltroCondicao2.vlFiltro = locColFiltroCondicao.Item(parnrLinha + 1).vlFiltro
                locFiltroCondicao2.idInicioBloco = locColFiltroCondicao.Item(parnrLinha + 1).idInicioBloco
                locFiltroCondicao2.idFimBloco = locColFiltroCondicao.Item(parnrLinha + 1).idFimBloco

                locColFiltroCondicaoTemp.Add(locFiltroCondicao2)
                locFiltroCondicao2 = Nothing

                locFiltroCondicao = New clsFiltroCondicao

                locFiltroCondicao.cdFiltro = locColFiltroCondicao.Item(parnrLinha).cdFiltro
                locFiltroCondicao.nrSequencia = parnrLinha + 1
                locFiltroCondicao.nmTabela = locColFiltroCondicao.Item(parnrLinha).nmTabela
                locFiltroCondicao.nmCampo = locColFiltroCondicao.Item(parnrLinha).nmCampo
                locFiltroCondicao.dsCondicao = locColFiltroCondicao.Item(parnrLinha).dsCondicao
                ' When the first item moves down, it takes the operator the second item had. The
                ' operator therefore stays with position 2 rather than travelling with the
                ' condition.
                If parnrLinha > 1 Then
                    locFiltroCondicao.dsCriterio_Operacao = locColFiltroCondicao.Item(parnrLinha).dsCriterio_Operacao
                Else
                    locFiltroCondicao.dsCriterio_Operacao = locColFiltroCondicao.Item(parnrLinha + 1).dsCriterio_Operacao
                End If
                locFiltroCondicao.vlFiltro = locColFiltroCondicao.Item(parnrLinha).vlFiltro
                locFiltroCondicao.idInicioBloco = locColFiltroCondicao.Item(parnrLinha).idInicioBloco
                locFiltroCondicao.idFimBloco = locColFiltroCondicao.Item(parnrLinha).idFimBloco

                locColFiltroCondicaoTemp.Add(locFiltroCondicao)
                locFiltroCondicao = Nothing

                loccont = loccont + 1

                Abaixo = True

            Else

                locFiltroCondicao = New clsFiltroCondicao
                locFiltroCondicao.cdFiltro = locColFiltroCondicao.Item(loccont).cdFiltro
                locFiltroCondicao.nrSequencia = loccont
                locFiltroCondicao.nmTabela = locColFiltroCondicao.Item(loccont).nmTabela
                locFiltroCondicao.nmCampo = locColFiltroCondicao.Item(loccont).nmCampo
                locFiltroCondicao.dsCondicao = locColFiltroCondicao.Item(loccont).dsCondicao
                locFiltroCondicao.dsCriterio_Operacao = locColFiltroCondicao.Item(loccont).dsCriterio_Operacao
                locFiltroCondicao.vlFiltro = locColFiltroCondicao.Item(loccont).vlFiltro
                locFiltroCondicao.idInicioBloco = locColFiltroCondicao.Item(loccont).idInicioBloco
                locFiltroCondicao.idFimBloco = locColFiltroCondicao.Item(loccont).idFimBloco

                locColFiltroCondicaoTemp.Add(locFiltroCondicao)
                locFiltroCondicao = Nothing

            End If
        Next loccont

        locColFiltroCondicao = locColFiltroCondicaoTemp

        locColFiltroCondicaoTemp = Nothing

    End Function

    ''' <summary>
    ''' Builds the comma-separated list of tables the conditions need in a FROM clause. For some
    ''' tables it also adds related tables that their predicates in ObtemCamposJoin name. Returns ""
    ''' when there are no conditions or on error.
    ''' </summary>
    Public Function FiltroTabelas() As String

        Dim loccont As Short
        Dim locnmTabelas As String = ""

        On Error GoTo Trata_Erro

        FiltroTabelas = ""
        locnmTabelas = ""

        For loccont = 1 To locColFiltroCondicao.Count
            ' A table is handled only if its name is not already a substring of the list built so
            ' far. The test is case-sensitive and also matches inside longer names, so after Cargo
            ' has added CargoGrupo, a later CargoGrupo condition adds nothing. An empty nmTabela
            ' is skipped as well, because InStr returns the start position for an empty search
            ' string.
            If InStr(1, locnmTabelas, locColFiltroCondicao(loccont).nmTabela) = 0 Then
                ' No separator goes before the first name, nor before PESSOA, FUNCIONARIO or
                ' CBOCARGOFUNCAO, which never enter the list.
                If loccont > 1 And Trim(locnmTabelas) <> "" Then
                    If UCase(locColFiltroCondicao(loccont).nmTabela) <> "CBOCARGOFUNCAO" Then
                        If UCase(locColFiltroCondicao(loccont).nmTabela) <> "PESSOA" Then
                            If UCase(locColFiltroCondicao(loccont).nmTabela) <> "FUNCIONARIO" Then
                                locnmTabelas = locnmTabelas & " , "
                            End If
                        End If
                    End If
                End If
                ' Some condition tables are replaced by the tables actually queried: BANCOCHEQUE
                ' and BANCOFGTS both become BANCO and Agencia, ATOLEGAL becomes MOVIMENTOATOLEGAL,
                ' and TIPODEPENDENCIA becomes GRAUDEPENDENCIA. Names are compared in upper case
                ' here.
                If UCase(locColFiltroCondicao(loccont).nmTabela) <> "PESSOA" Then
                    If UCase(locColFiltroCondicao(loccont).nmTabela) <> "FUNCIONARIO" Then
                        If UCase(locColFiltroCondicao(loccont).nmTabela) <> "CBOCARGOFUNCAO" Then
                            If UCase(locColFiltroCondicao(loccont).nmTabela) = "BANCOCHEQUE" Then
                                locnmTabelas = locnmTabelas & "BANCO , Agencia"
                            ElseIf UCase(locColFiltroCondicao(loccont).nmTabela) = "BANCOFGTS" Then
                                locnmTabelas = locnmTabelas & "BANCO , Agencia"
                            ElseIf UCase(locColFiltroCondicao(loccont).nmTabela) = "ATOLEGAL" Then
                                locnmTabelas = locnmTabelas & "MOVIMENTOATOLEGAL"
                            ElseIf UCase(locColFiltroCondicao(loccont).nmTabela) = "VALETRANSPORTE" Then
                                locnmTabelas = locnmTabelas & "MovimentoTransporte"
                            ElseIf UCase(locColFiltroCondicao(loccont).nmTabela) = "LOCALCONTRACHEQUE" Then
                                locnmTabelas = locnmTabelas & "Local"
                            ElseIf UCase(locColFiltroCondicao(loccont).nmTabela) = "TIPODEPENDENCIA" Then
                                locnmTabelas = locnmTabelas & "GRAUDEPENDENCIA"
                            Else
                                'criação padrão
                                locnmTabelas = locnmTabelas & locColFiltroCondicao(loccont).nmTabela & " "
                            End If
                        End If
                    End If
                End If
                ' The checks below run for every new table, separately from the replacement above,
                ' and append companion tables, each with its own leading comma. For example,
                ' conditions on Funcionario, Cargo and Verba give "Cargo , CargoGrupo,
                ' GrupocboCargo, CBOCARGO, TIPOCARGO , Verba , FICHAFINANCEIRA".
                If UCase(locColFiltroCondicao(loccont).nmTabela) = "HISTORICOFUNDOPREVIDENCIA" Then
                    locnmTabelas = locnmTabelas & ", TIPOFUNDOPREVIDENCIA"
                End If
                If UCase(locColFiltroCondicao(loccont).nmTabela) = "CARGO" Then
                    locnmTabelas = locnmTabelas & ", CargoGrupo, GrupocboCargo, CBOCARGO, TIPOCARGO"
                End If
                If UCase(locColFiltroCondicao(loccont).nmTabela) = "DEPENDENTE" Then
                    ' The alias PessoaDep added here is the name used in the Dependente and
                    ' DependenteVerba predicates of ObtemCamposJoin.
                    locnmTabelas = locnmTabelas & ", GrauDependencia, Pessoa as PessoaDep"
                End If
                If UCase(locColFiltroCondicao(loccont).nmTabela) = "DEPENDENTEVERBA" Then
                    locnmTabelas = locnmTabelas & ", GrauDependencia, Pessoa as PessoaDep , Verba, Dependente "
                End If
                If UCase(locColFiltroCondicao(loccont).nmTabela) = "SALARIOFAIXA" Then
                    locnmTabelas = locnmTabelas & ", SALARIOESTRUTURA"
                End If
                If UCase(locColFiltroCondicao(loccont).nmTabela) = "VINCULORAIS" Then
                    locnmTabelas = locnmTabelas & ", VINCULOEMPREGATICIO"
                End If
                If UCase(locColFiltroCondicao(loccont).nmTabela) = "BANCO" Then
                    locnmTabelas = locnmTabelas & ", Agencia"
                End If
                If UCase(locColFiltroCondicao(loccont).nmTabela) = "AGENCIA" Then
                    locnmTabelas = locnmTabelas & ", BANCO"
                End If
                If UCase(locColFiltroCondicao(loccont).nmTabela) = "HORARIO" Then
                    locnmTabelas = locnmTabelas & ", TURNO"
                End If
                If UCase(locColFiltroCondicao(loccont).nmTabela) = "HISTORICOAFASTAMENTO" Then
                    locnmTabelas = locnmTabelas & ", MotivoAfastamento"
                End If
                If UCase(locColFiltroCondicao(loccont).nmTabela) = "CARGOFUNCAO" Then
                    locnmTabelas = locnmTabelas & ", GRUPOCBOCARGO, CBOCARGO"
                End If
                If UCase(locColFiltroCondicao(loccont).nmTabela) = "MOVIMENTOFIXO" Then
                    locnmTabelas = locnmTabelas & ", Verba, FICHAFINANCEIRA"
                End If
                If UCase(locColFiltroCondicao(loccont).nmTabela) = "MOVIMENTOVARIAVEL" Then
                    locnmTabelas = locnmTabelas & ", Verba, FICHAFINANCEIRA"
                End If
                If UCase(locColFiltroCondicao(loccont).nmTabela) = "HISTORICOTEMPOSERVICO" Then
                    locnmTabelas = locnmTabelas & ", TIPOEMPRESA"
                End If
                If UCase(locColFiltroCondicao(loccont).nmTabela) = "PERIODOCONCESSAO" Then
                    locnmTabelas = locnmTabelas & ", PERIODOAQUISICAO"
                End If
                If UCase(locColFiltroCondicao(loccont).nmTabela) = "PERIODOAQUISICAO" Then
                    locnmTabelas = locnmTabelas & ", PeriodoConcessao"
                End If
                ' VALETRANSPORTE was already replaced by MovimentoTransporte above. Here it also
                ' brings in the tables named by its predicate in ObtemCamposJoin.
                If UCase(locColFiltroCondicao(loccont).nmTabela) = "VALETRANSPORTE" Then
                    locnmTabelas = locnmTabelas & ", FUNCIONARIOLINHA , LINHATRANSPORTE, TIPOTRANSPORTE, EMPRESATRANSPORTE, INSTALACAOVALETRANSPORTE"
                End If
                If UCase(locColFiltroCondicao(loccont).nmTabela) = "MOVIMENTOFAIXATEMPO" Then
                    locnmTabelas = locnmTabelas & ", FAIXATEMPO"
                End If
                If UCase(locColFiltroCondicao(loccont).nmTabela) = "CATEGORIATRABALHADOR" Then
                    locnmTabelas = locnmTabelas & ", VINCULOEMPREGATICIO"
                End If
                If UCase(locColFiltroCondicao(loccont).nmTabela) = "INDICADORFUNCIONAL" Then
                    locnmTabelas = locnmTabelas & ", INDICADORFUNCIONALFUNCIONARIO, INDICADORFUNCIONALSEQUENCIA, INDICADORFUNCIONALGRUPO"
                End If
                If UCase(locColFiltroCondicao(loccont).nmTabela) = "VERBA" Then
                    locnmTabelas = locnmTabelas & ", FICHAFINANCEIRA"
                End If
            End If
        Next loccont

        FiltroTabelas = locnmTabelas

        Exit Function

' Any runtime error, including a Nothing collection, returns an empty list.
Trata_Erro:

        FiltroTabelas = ""

        Exit Function

    End Function


    ''' <summary>
    ''' Returns explicit INNER JOIN text for the conditions' tables. Only CARGO, CBOCARGO and
    ''' GRUPOCBOCARGO produce text, and that block is added at most once.
    ''' </summary>
    Public Function FiltroInnerJoin() As String

        Dim loccont As Short
        Dim locnmTabelas As String = ""
        Dim locnmCampo As String = ""

        ' Flags for join blocks already emitted, indexed by block. Only slot 1 is used, so CARGO,
        ' CBOCARGO and GRUPOCBOCARGO share the single zzzCarregaSnapshot01 block.
        Dim locColTabelaJaCarregada(50) As Boolean

        On Error GoTo Trata_Erro

        FiltroInnerJoin = ""
        locnmTabelas = ""

        For loccont = 1 To locColFiltroCondicao.Count
            ' The substring test runs against the text built so far. After the Cargo block, that
            ' text contains CboCargo and GrupoCboCargo, so later conditions on those tables are
            ' skipped before the flag is even checked.
            If InStr(1, locnmTabelas, locColFiltroCondicao(loccont).nmTabela) = 0 Then
                ' As in FiltroTabelas, a separator goes before each later distinct table other
                ' than CBOCARGOFUNCAO, PESSOA and FUNCIONARIO, whether or not that table adds join
                ' text.
                If loccont > 1 And Trim(locnmTabelas) <> "" Then
                    If UCase(locColFiltroCondicao(loccont).nmTabela) <> "CBOCARGOFUNCAO" Then
                        If UCase(locColFiltroCondicao(loccont).nmTabela) <> "PESSOA" Then
                            If UCase(locColFiltroCondicao(loccont).nmTabela) <> "FUNCIONARIO" Then
                                locnmTabelas = locnmTabelas & " , "
                            End If
                        End If
                    End If
                End If
                locnmCampo = ""
                Select Case UCase(locColFiltroCondicao(loccont).nmTabela)
                    Case "CARGO", "CBOCARGO", "GRUPOCBOCARGO"
                        If Not locColTabelaJaCarregada(1) Then
                            locnmCampo = zzzCarregaSnapshot01()
                            locColTabelaJaCarregada(1) = True
                        End If
                End Select
                locnmTabelas = locnmTabelas & locnmCampo
            End If
        Next loccont

        FiltroInnerJoin = locnmTabelas

        Exit Function

Trata_Erro:

        FiltroInnerJoin = ""

        Exit Function

    End Function

    ''' <summary>
    ''' Join chain from FUNCIONARIO through CARGO to TipoCargo, Cbocargo (matched on both group and
    ''' code), GrupoCboCargo and CargoGrupo. It refers to FUNCIONARIO, so the query it goes into
    ''' must already name that table.
    ''' </summary>
    Private Function zzzCarregaSnapshot01() As String

        zzzCarregaSnapshot01 = " INNER JOIN CARGO ON (CARGO.CdCargo = FUNCIONARIO.CdCargo)" & " INNER JOIN TipoCargo ON (TipoCargo.cdTipoCargo = Cargo.tpCargo)" & " INNER JOIN Cbocargo ON (CboCargo.cdGrupoCboCargo = Cargo.CdGrupoCboCargo AND Cbocargo.cdCboCargo = Cargo.cdCboCargo)" & " INNER JOIN GrupoCboCargo ON (GrupoCboCargo.cdGrupoCboCargo = Cargo.cdGrupoCboCargo)" & " INNER JOIN CargoGrupo ON (CargoGrupo.cdCargoGrupo = Cargo.cdCargoGrupo)"

    End Function

    ''' <summary>
    ''' Joins Dependente and GrauDependencia to PESSOA, requiring both Dependente.cdPessoa and
    ''' cdpessoadependente to equal PESSOA.cdPessoa.
    ''' </summary>
    Private Function zzzCarregaSnapshot02() As String

        zzzCarregaSnapshot02 = " INNER JOIN Dependente ON (Dependente.cdPessoa = PESSOA.cdPessoa AND Dependente.cdpessoadependente = PESSOA.cdPessoa)" & " INNER JOIN GrauDependencia ON (GrauDependencia.cdGrauDependencia = Dependente.cdGrauDependencia)"

    End Function

    ''' <summary>
    ''' Returns the same text as zzzCarregaSnapshot02.
    ''' </summary>
    Private Function zzzCarregaSnapshot03() As String

        zzzCarregaSnapshot03 = " INNER JOIN Dependente ON (Dependente.cdPessoa = PESSOA.cdPessoa AND Dependente.cdpessoadependente = PESSOA.cdPessoa)" & " INNER JOIN GrauDependencia ON (GrauDependencia.cdGrauDependencia = Dependente.cdGrauDependencia)"

    End Function


    ''' <summary>
    ''' Turns the conditions, in collection order, into the body of a WHERE clause. Each condition
    ''' gives, in order: an optional AND or OR, an optional opening parenthesis, a qualified column,
    ''' an operator with a formatted value, and an optional closing parenthesis. Returns "" on
    ''' error.
    ''' </summary>
    Public Function FiltroWhere() As String


        Dim loccont As Short
        Dim locnmTabelas As String = ""
        Dim locnmCampo As String = ""

        'Variaveis para montar o filtro onde eh informado varios Informados

        Dim locini As Short
        ' Position of the next ';' within the remaining part of an Informado value list.
        Dim locfim As Short
        ' The not-yet-consumed part of the Informado value list.
        Dim loctrecho As String = ""
        ' The single code or range currently taken from that list.
        Dim loccodigosfiltro As String = ""

        On Error GoTo Trata_Erro

        FiltroWhere = ""
        locnmTabelas = ""

        For loccont = 1 To locColFiltroCondicao.Count

            locnmCampo = ""

            ' dsCriterio_Operacao is read as a number here: 1 gives AND, any other positive value
            ' gives OR, and 0 or less adds nothing, as for a first condition.
            If locColFiltroCondicao(loccont).dsCriterio_Operacao > 0 Then
                locnmTabelas = locnmTabelas & If(locColFiltroCondicao(loccont).dsCriterio_Operacao = 1, " AND ", " OR ")
            End If
            ' A positive idInicioBloco opens a parenthesised group before this condition; the
            ' matching close comes from the idFimBloco of this or a later condition.
            If locColFiltroCondicao(loccont).idInicioBloco > 0 Then
                locnmTabelas = locnmTabelas & " ( "
            End If
            ' The table part comes first. Some condition tables map to the table that holds the
            ' column: BANCOCHEQUE and BANCOFGTS map by column to Agencia or BANCO, ATOLEGAL to
            ' MOVIMENTOATOLEGAL, LOCALCONTRACHEQUE to Local. For "Informado" the qualifier is not
            ' written yet but kept in locnmCampo, because that condition repeats the column once
            ' per listed code.
            Select Case UCase(locColFiltroCondicao(loccont).nmTabela)
                Case "HISTORICOFUNDOPREVIDENCIA"
                    ' HISTORICOFUNDOPREVIDENCIA conditions are written against
                    ' TIPOFUNDOPREVIDENCIA, the table FiltroTabelas adds for it.
                    If locColFiltroCondicao(loccont).dsCondicao <> "Informado" Then
                        locnmTabelas = locnmTabelas & "TIPOFUNDOPREVIDENCIA."
                    End If
                    locnmCampo = "TIPOFUNDOPREVIDENCIA."

                Case "BANCOCHEQUE"
                    ' A BANCOCHEQUE or BANCOFGTS column other than these four names gets no table
                    ' qualifier.
                    Select Case UCase(locColFiltroCondicao(loccont).nmCampo)
                        Case "NRAGENCIA", "NMAGENCIA"
                            If locColFiltroCondicao(loccont).dsCondicao <> "Informado" Then
                                locnmTabelas = locnmTabelas & "Agencia."
                            End If
                            locnmCampo = "Agencia."
                        Case "NMBANCO", "NRBANCO"
                            If locColFiltroCondicao(loccont).dsCondicao <> "Informado" Then
                                locnmTabelas = locnmTabelas & "BANCO."
                            End If
                            locnmCampo = "BANCO."
                    End Select

                Case "BANCOFGTS"
                    Select Case UCase(locColFiltroCondicao(loccont).nmCampo)
                        Case "NRAGENCIA", "NMAGENCIA"
                            If locColFiltroCondicao(loccont).dsCondicao <> "Informado" Then
                                locnmTabelas = locnmTabelas & "Agencia."
                            End If
                            locnmCampo = "Agencia."
                        Case "NMBANCO", "NRBANCO"
                            If locColFiltroCondicao(loccont).dsCondicao <> "Informado" Then
                                locnmTabelas = locnmTabelas & "BANCO."
                            End If
                            locnmCampo = "BANCO."
                    End Select

                ' CBOCARGOFUNCAO columns are read from CARGOFUNCAO, and its CDCBOCARGO column is
                ' written as CDCBOFUNCAO there.
                Case "CBOCARGOFUNCAO"
                    If locColFiltroCondicao(loccont).dsCondicao <> "Informado" Then
                        locnmTabelas = locnmTabelas & "CARGOFUNCAO."
                    End If
                    locnmCampo = "CARGOFUNCAO."

                    Select Case UCase(locColFiltroCondicao(loccont).nmCampo)
                        Case "CDCBOCARGO"
                            If locColFiltroCondicao(loccont).dsCondicao <> "Informado" Then
                                locnmTabelas = locnmTabelas & "CDCBOFUNCAO"
                            End If
                            locnmCampo = locnmCampo & "CDCBOFUNCAO"
                    End Select

                Case "ATOLEGAL"
                    If locColFiltroCondicao(loccont).dsCondicao <> "Informado" Then
                        locnmTabelas = locnmTabelas & "MOVIMENTOATOLEGAL."
                    End If
                    locnmCampo = "MOVIMENTOATOLEGAL."

                Case "VALETRANSPORTE"
                    If locColFiltroCondicao(loccont).dsCondicao <> "Informado" Then
                        locnmTabelas = locnmTabelas & "MovimentoTransporte."
                    End If
                    locnmCampo = "MovimentoTransporte."

                    ' TOTALQTDEVALE is written as QTTOTAL on MovimentoTransporte.
                    Select Case UCase(locColFiltroCondicao(loccont).nmCampo)
                        Case "TOTALQTDEVALE"
                            If locColFiltroCondicao(loccont).dsCondicao <> "Informado" Then
                                locnmTabelas = locnmTabelas & "QTTOTAL"
                            End If
                            locnmCampo = locnmCampo & "QTTOTAL"
                    End Select

                Case "LOCALCONTRACHEQUE"
                    If locColFiltroCondicao(loccont).dsCondicao <> "Informado" Then
                        locnmTabelas = locnmTabelas & "Local."
                    End If
                    locnmCampo = "Local."

                Case Else
                    If locColFiltroCondicao(loccont).dsCondicao <> "Informado" Then
                        locnmTabelas = locnmTabelas & locColFiltroCondicao(loccont).nmTabela & "."
                    End If
                    locnmCampo = locColFiltroCondicao(loccont).nmTabela & "."
            End Select

            ' And binds tighter than Or here. The stored column name is therefore appended for
            ' every column except TOTALQTDEVALE, and for TOTALQTDEVALE too when the table is
            ' CBOCARGOFUNCAO.
            If UCase(locColFiltroCondicao(loccont).nmTabela) = "CBOCARGOFUNCAO" And UCase(locColFiltroCondicao(loccont).nmCampo) <> "CDCBOCARGO" Or UCase(locColFiltroCondicao(loccont).nmCampo) <> "TOTALQTDEVALE" Then
                If locColFiltroCondicao(loccont).dsCondicao <> "Informado" Then
                    locnmTabelas = locnmTabelas & locColFiltroCondicao(loccont).nmCampo
                End If
                locnmCampo = locnmCampo & locColFiltroCondicao(loccont).nmCampo
            End If

            ' The three pattern conditions build a LIKE with % at the open end and single quotes
            ' doubled in the value. For example, "abc*" with value x'y gives " Like 'x''y%'".
            Select Case locColFiltroCondicao(loccont).dsCondicao
                Case "abc*"
                    locnmTabelas = locnmTabelas & " Like '" & Replace(locColFiltroCondicao(loccont).vlFiltro, "'", "''") & "%'"
                Case "*abc"
                    locnmTabelas = locnmTabelas & " Like '%" & Replace(locColFiltroCondicao(loccont).vlFiltro, "'", "''") & "'"
                Case "*abc*"
                    locnmTabelas = locnmTabelas & " Like '%" & Replace(locColFiltroCondicao(loccont).vlFiltro, "'", "''") & "%'"
                ' Informado expects vlFiltro to hold codes and ranges separated by ';', written
                ' unquoted. For example, table Cargo, column cdCargo, value "5;10-20;30" gives " (
                ' Cargo.cdCargo = 5 OR (Cargo.cdCargo BETWEEN 10 AND 20) OR Cargo.cdCargo = 30 )
                ' ".
                Case "Informado"

                    locnmTabelas = locnmTabelas & " ( "

                    loctrecho = locColFiltroCondicao(loccont).vlFiltro

                    ' The bound is the full length, read once. locini is moved to the ';' position
                    ' inside the shrinking remainder, so after the first piece it is always above
                    ' 1, which is what adds the OR separators. In the example, the passes start at
                    ' 1, 3 and 7, and the last piece sets locini to the length, ending the loop.
                    For locini = 1 To VB6Methods.Len6(locColFiltroCondicao(loccont).vlFiltro)

                        locfim = InStr(1, loctrecho, ";")
                        If locfim > 0 Then
                            loccodigosfiltro = Left(loctrecho, locfim - 1)

                            If InStr(1, loccodigosfiltro, "-") > 0 Then
                                If locini > 1 Then
                                    locnmTabelas = locnmTabelas & " OR "
                                End If

                                ' A piece containing '-' becomes a BETWEEN over the text before
                                ' and after its first '-'.
                                locnmTabelas = locnmTabelas & "(" & locnmCampo & " BETWEEN " & Left(loccodigosfiltro, InStr(1, loccodigosfiltro, "-") - 1) & " AND " & Mid(loccodigosfiltro, InStr(1, loccodigosfiltro, "-") + 1) & ")"

                            Else
                                If locini > 1 Then
                                    locnmTabelas = locnmTabelas & " OR "
                                End If
                                locnmTabelas = locnmTabelas & locnmCampo & " = " & loccodigosfiltro
                            End If
                            locini = locfim
                            loctrecho = Mid(loctrecho, locini + 1, VB6Methods.Len6(loctrecho))
                        Else
                            ' With no ';' left, the whole remainder is the final piece.
                            loccodigosfiltro = loctrecho

                            If InStr(1, loccodigosfiltro, "-") > 0 Then
                                If locini > 1 Then
                                    locnmTabelas = locnmTabelas & " OR "
                                End If

                                locnmTabelas = locnmTabelas & "(" & locnmCampo & " BETWEEN " & Left(loccodigosfiltro, InStr(1, loccodigosfiltro, "-") - 1) & " AND " & Mid(loccodigosfiltro, InStr(1, loccodigosfiltro, "-") + 1) & ")"


                            Else
                                If locini > 1 Then
                                    locnmTabelas = locnmTabelas & " OR "
                                End If
                                locnmTabelas = locnmTabelas & locnmCampo & " = " & loccodigosfiltro
                            End If

                            ' Setting locini to the full length makes this the last pass.
                            locini = VB6Methods.Len6(locColFiltroCondicao(loccont).vlFiltro)

                        End If
                    Next

                    locnmTabelas = locnmTabelas & " ) "

                    locnmCampo = ""

                ' Any other condition writes dsCondicao as stored, as the SQL operator, followed
                ' by the value formatted according to the column-name prefix.
                Case Else
                    locnmTabelas = locnmTabelas & " " & locColFiltroCondicao(loccont).dsCondicao
                    ' Prefixes are tested in this order, so DTANO is caught before the general DT
                    ' case. HR values lose the colon: "08:30" gives "08" from before the first ':'
                    ' plus its right 2 characters "30", so "0830".
                    Select Case Left(UCase(locColFiltroCondicao(loccont).nmCampo), 2)
                        Case "HR"
                            locnmTabelas = locnmTabelas & " " & Left(locColFiltroCondicao(loccont).vlFiltro, InStr(1, locColFiltroCondicao(loccont).vlFiltro, ":") - 1) & Right(locColFiltroCondicao(loccont).vlFiltro, InStrRev(locColFiltroCondicao(loccont).vlFiltro, ":") - 1)
                        Case Else
                            Select Case Left(UCase(locColFiltroCondicao(loccont).nmCampo), 5)
                                Case "DTANO"
                                    ' DTANO values go through Val, so only their leading number is
                                    ' written.
                                    locnmTabelas = locnmTabelas & Val(locColFiltroCondicao(loccont).vlFiltro)
                                Case Else
                                    Select Case Left(UCase(locColFiltroCondicao(loccont).nmCampo), 2)
                                        Case "DT"
                                            ' Other DT columns get a #MM/DD/YYYY# date literal,
                                            ' and VL columns go through
                                            ' supConverteNumeroFormatoAmericano. The DTANO, DT and
                                            ' VL cases add no space after the operator.
                                            locnmTabelas = locnmTabelas & "#" & VB6Methods.Format6(locColFiltroCondicao(loccont).vlFiltro, "MM/DD/YYYY", 0, 0) & "#"
                                        Case "VL"
                                            locnmTabelas = locnmTabelas & supConverteNumeroFormatoAmericano(locColFiltroCondicao(loccont).vlFiltro)
                                        Case Else
                                            locnmTabelas = locnmTabelas & " " & locColFiltroCondicao(loccont).vlFiltro
                                    End Select
                            End Select
                    End Select
            End Select
            If locColFiltroCondicao(loccont).idFimBloco > 0 Then
                locnmTabelas = locnmTabelas & " ) "
            End If
        Next loccont

        FiltroWhere = locnmTabelas


        Exit Function

Trata_Erro:

        ' Any runtime error returns "" rather than a partial clause, for example a Nothing
        ' collection or an HR value without ':', where Left gets a negative length.
        FiltroWhere = ""

        Exit Function

    End Function

    ''' <summary>
    ''' Builds the join predicates, joined by AND, that tie each distinct condition table to
    ''' Funcionario or Pessoa, for a query whose FROM clause lists the tables from FiltroTabelas.
    ''' Table names are matched against the Case labels exactly as stored, including case.
    ''' </summary>
    Public Function ObtemCamposJoin(Optional ByVal parCalculo As Boolean = False) As String

        Dim loccont As Short
        Dim loccontVerba As Short
        Dim locnmTabelas As String = ""
        Dim locnmTb As String = ""

        On Error GoTo Trata_Erro

        ObtemCamposJoin = ""
        locnmTabelas = ""
        locnmTb = ""

        For loccont = 1 To locColFiltroCondicao.Count
            ' locnmTb collects ", name" for every table seen and is used only for this duplicate
            ' test, so the test does not depend on the predicate text.
            If InStr(1, locnmTb, locColFiltroCondicao(loccont).nmTabela) = 0 Then
                locnmTb = locnmTb & ", " & locColFiltroCondicao(loccont).nmTabela
                If loccont > 1 And Trim(locnmTabelas) <> "" Then
                    ' Unlike the other builders, this compares "CBOCargoFuncao" exactly as
                    ' written, while FUNCIONARIO is compared in upper case. In both cases no AND
                    ' is written before them.
                    If locColFiltroCondicao(loccont).nmTabela <> "CBOCargoFuncao" Then
                        If UCase(locColFiltroCondicao(loccont).nmTabela) <> "FUNCIONARIO" Then
                            locnmTabelas = locnmTabelas & " AND "
                        End If
                    End If
                End If

                ' Select Case takes only the first matching label. Cbocargo, GrupoCboCargo and
                ' TipoCargo therefore always get the Cargo predicate, and Escala always joins on
                ' cdEscalaTrabalho.
                Select Case locColFiltroCondicao(loccont).nmTabela
                    Case "Cargo", "TipoCargo", "Cbocargo", "GrupoCboCargo", "CargoGrupo"
                        locnmTabelas = locnmTabelas & " (Cargo.cdCargo = Funcionario.cdCargo"
                        locnmTabelas = locnmTabelas & " AND Cargo.cdCargoGrupo = CargoGrupo.cdCargoGrupo"
                        locnmTabelas = locnmTabelas & " AND GrupoCboCargo.cdGrupoCboCargo = Cargo.cdGrupoCboCargo"
                        locnmTabelas = locnmTabelas & " AND (CboCargo.cdGrupoCboCargo = Cargo.CdGrupoCboCargo"
                        locnmTabelas = locnmTabelas & " AND Cbocargo.cdCboCargo = Cargo.cdCboCargo)"
                        locnmTabelas = locnmTabelas & " AND Cargo.tpCargo = TipoCargo.cdTipoCargo )"
                    ' PessoaDep is the alias FiltroTabelas adds as "Pessoa as PessoaDep" for
                    ' Dependente.
                    Case "Dependente"
                        locnmTabelas = locnmTabelas & " (Dependente.cdPessoa = Funcionario.cdPessoa"
                        locnmTabelas = locnmTabelas & " AND Dependente.cdGrauDependencia = GrauDependencia.cdGrauDependencia "
                        locnmTabelas = locnmTabelas & " AND Dependente.cdpessoadependente = PessoaDep.cdPessoa )"
                    Case "EstadoCivil"
                        locnmTabelas = locnmTabelas & " (EstadoCivil.CdEstadoCivil = Pessoa.CdEstadoCivil)"
                    Case "Local"
                        locnmTabelas = locnmTabelas & " (local.cdlocal = funcionario.cdLocal"
                        locnmTabelas = locnmTabelas & " and lotacao.cdlocal = local.cdlocal"
                        ' lotacao.cdOrganograma must equal glbcdOrganogramaPrincipal, written
                        ' unquoted; LocalContraCheque below uses the same rule with
                        ' cdLocalCCheque.
                        locnmTabelas = locnmTabelas & " and lotacao.cdOrganograma = " & glbcdOrganogramaPrincipal & ")"
                    Case "Escala"
                        locnmTabelas = locnmTabelas & " ( Escala.cdEscala = Funcionario.cdEscalaTrabalho )"
                    Case "Escala"
                        locnmTabelas = locnmTabelas & " ( Escala.cdEscala = Funcionario.cdEscalaRepouso )"
                    Case "Sindicato"
                        locnmTabelas = locnmTabelas & " ( Sindicato.cdSindicato = Funcionario.cdSindicato )"
                    Case "Nacionalidade"
                        locnmTabelas = locnmTabelas & " ( Nacionalidade.cdNacionalidade = Pessoa.cdNacionalidade )"
                    Case "EnderecoPessoa"
                        locnmTabelas = locnmTabelas & "( EnderecoPessoa.cdPessoa = Funcionario.cdPessoa )"
                    Case "FichaFinanceira"
                        locnmTabelas = locnmTabelas & " ( FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
                        locnmTabelas = locnmTabelas & " AND FichaFinanceira.sqContrato =  Funcionario.sqContrato)"
                        For loccontVerba = 1 To locColFiltroCondicao.Count
                            If UCase(locColFiltroCondicao(loccontVerba).nmTabela) = "VERBA" Then
                                Exit For
                            End If
                        Next loccontVerba
                    Case "CargoSalarioFaixa", "CargoSalarioFaixaGrupo", "SalarioEstrutura", "SalarioFaixa"
                        locnmTabelas = locnmTabelas & " (SalarioEstrutura.cdEstruturaSalarial = Funcionario.cdEstruturaSalarial "
                        locnmTabelas = locnmTabelas & " and SalarioEstrutura.cdEstruturaSalarial = SalarioFaixa.cdEstruturaSalarial"
                        locnmTabelas = locnmTabelas & " and SalarioFaixa.cdGrupoFaixaSalarial = Funcionario.cdGrupoFaixaSalarial "
                        locnmTabelas = locnmTabelas & " and SalarioFaixa.nrSequenciaFaixa = Funcionario.nrSequenciaFaixa)"
                    Case "VinculoEmpregaticio"
                        locnmTabelas = locnmTabelas & " (VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio)"
                    Case "VinculoRais"
                        ' VinculoRais is reached through VinculoEmpregaticio, which FiltroTabelas
                        ' adds for it.
                        locnmTabelas = locnmTabelas & " ( VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio"
                        locnmTabelas = locnmTabelas & " and VinculoEmpregaticio.CdVinculoRais = VinculoRais.CdVinculoRais )"
                    Case "TipoAdmissao"
                        locnmTabelas = locnmTabelas & " (TipoAdmissao.cdAdmissao = Funcionario.cdAdmissao)"
                    Case "TipoDesligamento"
                        locnmTabelas = locnmTabelas & " (TipoDesligamento.cdDesligamento = Funcionario.cdDesligamento) "
                    Case "InstalacaoFerias"
                        locnmTabelas = locnmTabelas & " (InstalacaoFerias.cdTipoFerias = Funcionario.cdTipoFerias)"
                    Case "TipoContaCorrente"
                        locnmTabelas = locnmTabelas & " (TipoContaCorrente.cdTipoContaCorrente = Funcionario.cdTipoContaCorrente)"
                    Case "Identidade"
                        ' Identidade and Carteira both join UnidadeFederacao, on Funcionario's
                        ' identity columns and card columns respectively.
                        locnmTabelas = locnmTabelas & " (UnidadeFederacao.sgUF = Funcionario.sgEstadoIdentidade"
                        locnmTabelas = locnmTabelas & " and UnidadeFederacao.cdPais = Funcionario.cdPaisIdentidade)"
                    Case "Carteira"
                        locnmTabelas = locnmTabelas & " (UnidadeFederacao.sgUF = Funcionario.sgEstadoCarteira"
                        locnmTabelas = locnmTabelas & " and UnidadeFederacao.cdPais = Funcionario.cdPaisCarteira )"
                    ' Nascimento chains Municipio, UnidadeFederacao and Pais to Funcionario's
                    ' birth country, state and city columns.
                    Case "Nascimento"
                        locnmTabelas = locnmTabelas & " ( Municipio.cdPais = Funcionario.cdPaisNascimento"
                        locnmTabelas = locnmTabelas & " and UnidadeFederacao.sgUF = Funcionario.sgEstadoNascimento"
                        locnmTabelas = locnmTabelas & " and Municipio.cdMunicipio = Funcionario.cdCidadeNascimento"
                        locnmTabelas = locnmTabelas & " and Pais.cdPais = Municipio.cdPais"
                        locnmTabelas = locnmTabelas & " and UnidadeFederacao.cdPais = Pais.cdPais"
                        locnmTabelas = locnmTabelas & " and (UnidadeFederacao.cdUF = Municipio.cdUF"
                        locnmTabelas = locnmTabelas & " and  UnidadeFederacao.cdPais = Municipio.cdPais) )"
                    Case "GrauInstrucao"
                        ' GrauInstrucao conditions join through EventoOcorrencia and
                        ' EventoFuncional for event glbcdEventoInstrucao, using only
                        ' EventoFuncional rows whose cdMatricula, sqContrato and cdNivel are 0.
                        locnmTabelas = locnmTabelas & " ( EventoOcorrencia.cdEvento = " & glbcdEventoInstrucao
                        locnmTabelas = locnmTabelas & " and EventoOcorrencia.cdEvento = EventoFuncional.cdEvento"
                        locnmTabelas = locnmTabelas & " and EventoFuncional.cdOcorrencia = EventoOcorrencia.cdOcorrencia"
                        locnmTabelas = locnmTabelas & " and EventoFuncional.cdPessoa = Funcionario.cdPessoa"
                        locnmTabelas = locnmTabelas & " and EventoFuncional.cdMatricula = 0"
                        locnmTabelas = locnmTabelas & " and EventoFuncional.sqContrato = 0"
                        locnmTabelas = locnmTabelas & " and EventoFuncional.cdNivel = 0 )"
                    ' Banco and Agencia join on Funcionario.nrBancoContaCorrente and
                    ' nrAgenciaContaCorrente. BancoCheque and BancoFgts use the same two tables
                    ' with the cheque and FGTS columns, which is why FiltroTabelas turns those
                    ' names into BANCO and Agencia.
                    Case "Banco", "Agencia"
                        locnmTabelas = locnmTabelas & " ( Agencia.nrBanco = Funcionario.nrBancoContaCorrente"
                        locnmTabelas = locnmTabelas & " and Agencia.nrAgencia = Funcionario.nrAgenciaContaCorrente"
                        locnmTabelas = locnmTabelas & " and Banco.nrBanco = Agencia.nrBanco )"
                    Case "BancoCheque"
                        locnmTabelas = locnmTabelas & " (Agencia.nrBanco = Funcionario.nrBancoCheque"
                        locnmTabelas = locnmTabelas & " and Agencia.nrAgencia = Funcionario.nrAgenciaCheque"
                        locnmTabelas = locnmTabelas & " and Banco.nrBanco = Agencia.nrBanco)"
                    Case "BancoFgts"
                        locnmTabelas = locnmTabelas & " ( Agencia.nrBanco = Funcionario.nrBancoContaFgts"
                        locnmTabelas = locnmTabelas & " and Agencia.nrAgencia = Funcionario.nrAgenciaContaFgts"
                        locnmTabelas = locnmTabelas & " and Banco.nrBanco = Agencia.nrBanco )"
                    Case "Filial"
                        locnmTabelas = locnmTabelas & " (Filial.cdFilial = Funcionario.cdFilial )"
                    Case "Horario"
                        locnmTabelas = locnmTabelas & " ( Horario.cdHorario = Funcionario.cdHorario"
                        locnmTabelas = locnmTabelas & " and Horario.cdTurno = Turno.cdTurno )"
                    Case "TipoAposentadoria"
                        locnmTabelas = locnmTabelas & " (TipoAposentadoria.cdTipoAposentadoria = Funcionario.cdTipoAposentadoria )"
                    Case "HistoricoAfastamento"
                        locnmTabelas = locnmTabelas & " ( HistoricoAfastamento.cdMotivoAfastamento = MotivoAfastamento.cdAfastamento "
                        locnmTabelas = locnmTabelas & " AND HistoricoAfastamento.cdMatricula = Funcionario.cdMatricula "
                        locnmTabelas = locnmTabelas & " AND  HistoricoAfastamento.sqContrato = Funcionario.sqContrato )"
                    Case "MovimentoFrequencia"
                        locnmTabelas = locnmTabelas & " ( MovimentoFrequencia.cdAusencia = Ausencia.cdAusencia "
                        locnmTabelas = locnmTabelas & " AND (MovimentoFrequencia.cdMatricula = Funcionario.cdMatricula"
                        locnmTabelas = locnmTabelas & " AND  MovimentoFrequencia.sqContrato = Funcionario.sqContrato) )"
                    ' Cbocargo and GrupoCboCargo already match the first Cargo label, so only
                    ' CargoFuncao reaches this predicate.
                    Case "CargoFuncao", "Cbocargo", "GrupoCboCargo"
                        locnmTabelas = locnmTabelas & " ( CargoFuncao.cdCargo = Funcionario.cdCargo"
                        locnmTabelas = locnmTabelas & " AND CargoFuncao.cdFuncao = Funcionario.cdFuncaoCargo "
                        locnmTabelas = locnmTabelas & " AND GrupoCboCargo.cdGrupoCboCargo = CargoFuncao.cdGrupoCboFuncao"
                        locnmTabelas = locnmTabelas & " AND (CboCargo.cdGrupoCboCargo = CargoFuncao.cdGrupoCboFuncao"
                        locnmTabelas = locnmTabelas & " AND Cbocargo.cdCboCargo = CargoFuncao.cdCboFuncao) )"
                    Case "MovimentoFixo"
                        locnmTabelas = locnmTabelas & " ( MovimentoFixo.cdVerba = Verba.cdVerba"
                        locnmTabelas = locnmTabelas & " AND (MovimentoFixo.cdMatricula = Funcionario.cdMatricula"
                        locnmTabelas = locnmTabelas & " AND  MovimentoFixo.sqContrato = Funcionario.sqContrato) )"

                    Case "MovimentoVariavel"
                        locnmTabelas = locnmTabelas & " ( MovimentoVariavel.cdVerba = Verba.cdVerba"
                        locnmTabelas = locnmTabelas & " AND (MovimentoVariavel.cdMatricula = Funcionario.cdMatricula "
                        locnmTabelas = locnmTabelas & " AND  MovimentoVariavel.sqContrato = Funcionario.sqContrato) )"
                    Case "HistoricoTempoServico"
                        locnmTabelas = locnmTabelas & " (HistoricoTempoServico.CdTipoEmpresa = TipoEmpresa.CdTipoEmpresa "
                        locnmTabelas = locnmTabelas & " and HistoricoTempoServico.cdPessoa = Funcionario.cdPessoa )"
                    Case "HistoricoTempoServicoContr"
                        locnmTabelas = locnmTabelas & " ( HistoricoTempoServicoContr.cdPessoa = Funcionario.cdPessoa"
                        locnmTabelas = locnmTabelas & " AND (HistoricoTempoServicoContr.cdMatricula = Funcionario.cdMatricula"
                        locnmTabelas = locnmTabelas & " AND  HistoricoTempoServicoContr.sqContrato = Funcionario.sqContrato) )"
                    Case "MovimentoAtoLegal"
                        locnmTabelas = locnmTabelas & " ( MovimentoAtoLegal.cdTipoDocumentoLegal = DocumentoLegal.cdTipoDocumentoLegal"
                        locnmTabelas = locnmTabelas & " and MovimentoAtoLegal.dtAnoDocumentoLegal = DocumentoLegal.dtAnoDocumentoLegal"
                        locnmTabelas = locnmTabelas & " and MovimentoAtoLegal.nrDocumentoLegal = DocumentoLegal.nrDocumentoLegal"
                        locnmTabelas = locnmTabelas & " AND MovimentoAtoLegal.cdTipoEfetividade = TipoEfetividade.cdTipoEfetividade"
                        locnmTabelas = locnmTabelas & " AND MovimentoAtoLegal.cdAtoPessoal = AtoPessoal.cdAtoPessoal"
                        locnmTabelas = locnmTabelas & " AND DocumentoLegal.CdTipoPublicacao = TipoPublicacao.CdTipoPublicacao"
                        locnmTabelas = locnmTabelas & " AND AtoPessoal.cdTipoMovimentoAto = AtoTipoMovimento.cdTipoMovimentoAto"
                        locnmTabelas = locnmTabelas & " AND MovimentoAtoLegal.cdMatricula = Funcionario.cdMatricula"
                        locnmTabelas = locnmTabelas & " AND  MovimentoAtoLegal.sqContrato = Funcionario.sqContrato )"
                    ' Either period table brings in the same predicate, matching the two periods
                    ' on start date, number and contract and tying them to Funcionario.
                    Case "PeriodoAquisicao", "PeriodoConcessao"
                        locnmTabelas = locnmTabelas & " ( PeriodoAquisicao.DtInicioPeriodo = PeriodoConcessao.DtInicioPeriodo "
                        locnmTabelas = locnmTabelas & " AND PeriodoAquisicao.NrPeriodo = PeriodoConcessao.NrPeriodo "
                        locnmTabelas = locnmTabelas & " AND (PeriodoAquisicao.cdMatricula = PeriodoConcessao.cdMatricula"
                        locnmTabelas = locnmTabelas & " AND PeriodoAquisicao.sqContrato = PeriodoConcessao.sqContrato )"
                        locnmTabelas = locnmTabelas & " AND (PeriodoAquisicao.cdMatricula = Funcionario.cdMatricula"
                        locnmTabelas = locnmTabelas & " AND PeriodoAquisicao.sqContrato = Funcionario.sqContrato ) ) "

                    Case "HistoricoFundoPrevidencia"
                        locnmTabelas = locnmTabelas & " ( HistoricoFundoPrevidencia.cdFundoPrevidencia = TipoFundoPrevidencia.cdFundoPrevidencia"
                        locnmTabelas = locnmTabelas & " AND (HistoricoFundoPrevidencia.cdMatricula = Funcionario.cdMatricula"
                        locnmTabelas = locnmTabelas & " AND  HistoricoFundoPrevidencia.sqContrato = Funcionario.sqContrato ) )"
                    Case "GrupoFuncional"
                        locnmTabelas = locnmTabelas & " ( GrupoFuncional.cdGrupoFuncional = Funcionario.cdGrupoFuncional)"
                    ' The ValeTransporte predicate links MovimentoTransporte to its company, line
                    ' and transport type, and to FuncionarioLinha rows with inSuspenso 'N'. Unlike
                    ' most cases, it is not enclosed in one outer pair of parentheses.
                    Case "ValeTransporte"
                        locnmTabelas = locnmTabelas & " ( MovimentoTransporte.cdMatricula = Funcionario.cdMatricula"
                        locnmTabelas = locnmTabelas & " and MovimentoTransporte.sqContrato = Funcionario.sqContrato )"
                        locnmTabelas = locnmTabelas & " and (MovimentoTransporte.cdLotacao = EmpresaTransporte.cdLotacao"
                        locnmTabelas = locnmTabelas & " and  MovimentoTransporte.cdEmpresaTransp = EmpresaTransporte.cdEmpresaTransp)"
                        locnmTabelas = locnmTabelas & " and (EmpresaTransporte.cdLotacao = LinhaTransporte.cdLotacao"
                        locnmTabelas = locnmTabelas & " and  EmpresaTransporte.cdEmpresaTransp = LinhaTransporte.cdEmpresaTransp"
                        locnmTabelas = locnmTabelas & " and  MovimentoTransporte.cdLinhaTransp = LinhaTransporte.CdLinhaTransp)"
                        locnmTabelas = locnmTabelas & " and (LinhaTransporte.tpTransporte = TipoTransporte.tpTransporte)"
                        locnmTabelas = locnmTabelas & " and (FuncionarioLinha.inSuspenso = 'N'"
                        locnmTabelas = locnmTabelas & " and MovimentoTransporte.cdLotacao = FuncionarioLinha.cdLotacao"
                        locnmTabelas = locnmTabelas & " and MovimentoTransporte.cdEmpresaTransp = FuncionarioLinha.cdEmpresaTransp"
                        locnmTabelas = locnmTabelas & " and MovimentoTransporte.cdLinhaTransp = FuncionarioLinha.CdLinhaTransp"
                        locnmTabelas = locnmTabelas & " and MovimentoTransporte.cdMatricula = FuncionarioLinha.cdMatricula"
                        locnmTabelas = locnmTabelas & " and MovimentoTransporte.sqContrato = FuncionarioLinha.sqContrato)"
                        locnmTabelas = locnmTabelas & " and InstalacaoValeTransporte.cdLotacao = MovimentoTransporte.cdLotacao"
                    Case "MovimentoFaixaTempo", "FaixaTempo"
                        locnmTabelas = locnmTabelas & " ( MovimentoFaixaTempo.cdFaixa = FaixaTempo.cdFaixa"
                        locnmTabelas = locnmTabelas & " AND (MovimentoFaixaTempo.cdMatricula = Funcionario.cdMatricula"
                        locnmTabelas = locnmTabelas & " AND  MovimentoFaixaTempo.sqContrato = Funcionario.sqContrato) )"
                    Case "Beneficiario"
                        locnmTabelas = locnmTabelas & " (Beneficiario.cdMatricula = Funcionario.cdMatricula"
                        locnmTabelas = locnmTabelas & " AND  Beneficiario.sqContrato = Funcionario.sqContrato )"
                    Case "TipoCargo"
                        locnmTabelas = locnmTabelas & " (TipoCargo.cdTipoCargo = Funcionario.cdTipoCargoEmprego)"
                    Case "CategoriaTrabalhador"
                        locnmTabelas = locnmTabelas & " ( VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio"
                        locnmTabelas = locnmTabelas & " and VinculoEmpregaticio.cdCategoriaTrabalhador = CategoriaTrabalhador.cdCategoria )"
                    Case "SituacaoContrato"
                        locnmTabelas = locnmTabelas & " (SituacaoContrato.cdSituacaoContrato = Funcionario.cdSituacaoContrato )"
                    Case "IndicadorFuncional"
                        locnmTabelas = locnmTabelas & " ( (IndicadorFuncionalFuncionario.CdMatricula = Funcionario.cdMatricula"
                        locnmTabelas = locnmTabelas & " AND IndicadorFuncionalFuncionario.sqContrato = Funcionario.sqContrato )"
                        locnmTabelas = locnmTabelas & " AND IndicadorFuncionalFuncionario.cdIndicador = IndicadorFuncional.cdIndicador"
                        locnmTabelas = locnmTabelas & " AND IndicadorFuncionalFuncionario.nrSequencia = IndicadorFuncionalSequencia.nrSequencia"
                        locnmTabelas = locnmTabelas & " AND IndicadorFuncional.cdIndicador = IndicadorFuncionalSequencia.cdIndicador"
                        locnmTabelas = locnmTabelas & " AND IndicadorFuncionalGrupo.cdGrupoIndicador = IndicadorFuncional.cdGrupoIndicador )"
                    Case "LocalContraCheque"
                        locnmTabelas = locnmTabelas & " ( local.cdlocal = Funcionario.cdLocalCCheque"
                        locnmTabelas = locnmTabelas & " and lotacao.cdlocal = local.cdlocal"
                        locnmTabelas = locnmTabelas & " and lotacao.cdOrganograma = " & glbcdOrganogramaPrincipal & ")"
                    ' DependenteVerba brings in Verba, Dependente, GrauDependencia and PessoaDep;
                    ' FiltroTabelas adds all four for it.
                    Case "DependenteVerba"
                        locnmTabelas = locnmTabelas & " ( (Dependenteverba.cdMatricula = Funcionario.cdMatricula"
                        locnmTabelas = locnmTabelas & " AND    Dependenteverba.sqContrato = Funcionario.sqContrato )"
                        locnmTabelas = locnmTabelas & " AND   (Dependenteverba.cdVerba = Verba.cdVerba)"
                        locnmTabelas = locnmTabelas & " AND   (Dependenteverba.CdDependente = dependente.CdDependente) "
                        locnmTabelas = locnmTabelas & " AND   (Dependente.cdPessoa = Funcionario.cdPessoa) "
                        locnmTabelas = locnmTabelas & " AND   (Dependente.cdpessoadependente = PessoaDep.cdPessoa)"
                        locnmTabelas = locnmTabelas & " AND   (Dependente.cdGrauDependencia = GrauDependencia.cdGrauDependencia) )"
                    Case "HistoricoFaixaTempo"
                        locnmTabelas = locnmTabelas & " (HistoricoFaixaTempo.cdMatricula = Funcionario.cdMatricula "
                        locnmTabelas = locnmTabelas & " AND  HistoricoFaixaTempo.sqContrato = Funcionario.sqContrato)"
                    Case "HistoricoFaixaTempoConcessao"
                        locnmTabelas = locnmTabelas & " (HistoricoFaixaTempoConcessao.cdMatricula = Funcionario.cdMatricula "
                        locnmTabelas = locnmTabelas & " AND  HistoricoFaixaTempoConcessao.sqContrato = Funcionario.sqContrato)"
                    Case "HistoricoSalarial"
                        locnmTabelas = locnmTabelas & " (historicosalarial.cdMatricula = Funcionario.cdMatricula "
                        locnmTabelas = locnmTabelas & " AND  historicosalarial.sqContrato = Funcionario.sqContrato)"
                    ' Verba restricts FichaFinanceira to the month of glcDataCalculo. The
                    ' day-first strings "01/mm/yyyy" and "31/mm/yyyy" are reformatted as
                    ' mm/dd/yyyy and wrapped in # as date literals.
                    Case "Verba"
                        locnmTabelas = locnmTabelas & " FICHAFINANCEIRA.CDVERBA = VERBA.CDVERBA "
                        locnmTabelas = locnmTabelas & "  AND ( FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
                        locnmTabelas = locnmTabelas & " AND FichaFinanceira.sqContrato =  Funcionario.sqContrato)"
                        locnmTabelas = locnmTabelas & " AND FichaFinanceira.dtCompetencia Between #" & VB6Methods.Format6("01/" & VB6Methods.Format6(glcDataCalculo, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6("31/" & VB6Methods.Format6(glcDataCalculo, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                End Select

            End If
        Next loccont

        ObtemCamposJoin = locnmTabelas

        Exit Function

Trata_Erro:

        ' Any error returns an empty string.
        ObtemCamposJoin = ""

        Exit Function

    End Function
    ''' <summary>
    ''' Reads this filter's stored conditions straight from FiltroCondicaoNovo, optionally only
    ''' those for table parnmTabela, and returns them as condition text. It uses loccdFiltro but not
    ''' the in-memory collection, so unsaved edits are not reflected. It sets no error handler, so
    ''' failures reach the caller.
    ''' </summary>
    Public Function ObtemCampoCondicaoporTabela(ByVal parnmTabela) As String
        Dim locdtsFiltroCondicao As DAORecordset
        Dim loccol As New Collection
        Dim loclstFiltroCondicao As clsFiltroCondicao
        Dim locSQL As String
        Dim loccont As Short

        locSQL = "SELECT * FROM FiltroCondicaoNovo"

        locSQL = locSQL & " Where FiltroCondicaoNovo.cdFiltro = " & loccdFiltro

        ' A blank or all-space parnmTabela reads every condition of the filter. Otherwise the
        ' trimmed name is compared, with single quotes doubled.
        If Trim(parnmTabela) <> "" Then
            locSQL = locSQL & " AND FiltroCondicaoNovo.nmTabela = '" & Replace(Trim(parnmTabela), "'", "''") & "'"
        End If

        locSQL = locSQL & " ORDER BY FiltroCondicaoNovo.cdFiltro"

        ' When the query fails, nothing is assigned, so the function returns Nothing rather than
        ' an empty string.
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, locdtsFiltroCondicao) Then

            If Not locdtsFiltroCondicao.EOF Then
                loclstFiltroCondicao = New clsFiltroCondicao
                ' As in FiltroCarrega, a new clsFiltroCondicao is created after each Add, so each
                ' entry is its own object.
                While Not locdtsFiltroCondicao.EOF
                    loclstFiltroCondicao.cdFiltro = locdtsFiltroCondicao("cdFiltro").Value
                    loclstFiltroCondicao.nrSequencia = locdtsFiltroCondicao("nrSequencia").Value
                    loclstFiltroCondicao.nmTabela = locdtsFiltroCondicao("nmTabela").Value
                    loclstFiltroCondicao.nmCampo = locdtsFiltroCondicao("nmCampo").Value
                    loclstFiltroCondicao.dsCondicao = locdtsFiltroCondicao("dsCondicao").Value
                    loclstFiltroCondicao.dsCriterio_Operacao = locdtsFiltroCondicao("dsCriterio_Operacao").Value
                    loclstFiltroCondicao.vlFiltro = locdtsFiltroCondicao("vlFiltro").Value
                    loclstFiltroCondicao.idInicioBloco = locdtsFiltroCondicao("idInicioBloco").Value
                    loclstFiltroCondicao.idFimBloco = locdtsFiltroCondicao("idFimBloco").Value

                    loccol.Add(loclstFiltroCondicao)
                    loclstFiltroCondicao = Nothing
                    loclstFiltroCondicao = New clsFiltroCondicao

                    locdtsFiltroCondicao.MoveNext()

                End While

            End If

            ' locSQL is reused to hold the result once the query text is no longer needed.
            locSQL = ""
            If Not loccol Is Nothing Then
                For loccont = 1 To loccol.Count

                    ' Here the opening parenthesis comes before the AND or OR, the reverse of
                    ' FiltroWhere.
                    If Not loccol(loccont).idInicioBloco <= 0 Then
                        locSQL = locSQL & " ( "
                    End If

                    ' dsCriterio_Operacao is read as text here: "E" gives AND, any other non-blank
                    ' value gives OR, and blank adds nothing.
                    If Trim(loccol(loccont).dsCriterio_Operacao) <> "" Then
                        If loccol(loccont).dsCriterio_Operacao = "E" Then
                            locSQL = locSQL & " AND "
                        Else
                            locSQL = locSQL & " OR "
                        End If
                    End If

                    ' Columns are always qualified with the stored table name. None of
                    ' FiltroWhere's table or column mappings and no Informado lists apply here.
                    locSQL = locSQL & loccol(loccont).nmTabela & "."
                    locSQL = locSQL & loccol(loccont).nmCampo

                    Select Case loccol(loccont).dsCondicao
                        Case "abc*"
                            locSQL = locSQL & " Like '" & Replace(loccol(loccont).vlFiltro, "'", "''") & "%'"
                        Case "*abc"
                            locSQL = locSQL & " Like '%" & Replace(loccol(loccont).vlFiltro, "'", "''") & "'"
                        Case "*abc*"
                            locSQL = locSQL & " Like '%" & Replace(loccol(loccont).vlFiltro, "'", "''") & "%'"
                        Case Else

                            locSQL = locSQL & " " & loccol(loccont).dsCondicao
                            ' Only HR columns are reformatted, as in FiltroWhere ("08:30" becomes
                            ' "0830"). Date and value columns are written as stored after a space.
                            Select Case Left(UCase(loccol(loccont).nmCampo), 2)

                                Case "HR"

                                    locSQL = locSQL & " " & Left(loccol(loccont).vlFiltro, InStr(1, loccol(loccont).vlFiltro, ":") - 1) & _
                                                            Right(loccol(loccont).vlFiltro, InStrRev(loccol(loccont).vlFiltro, ":") - 1)

                                Case Else

                                    locSQL = locSQL & " " & loccol(loccont).vlFiltro

                            End Select

                    End Select

                    If Not loccol(loccont).idFimBloco <= 0 Then
                        locSQL = locSQL & " ) "
                    End If

                Next loccont

            End If
            loccol = Nothing
            loclstFiltroCondicao = Nothing


            ' The recordset is closed only on this path, after a successful open.
            locdtsFiltroCondicao.Close()
            ObtemCampoCondicaoporTabela = locSQL

        End If

    End Function
End Class

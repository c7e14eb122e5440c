' Drives a configurable search form: it loads the filter fields defined for a document type and
' number, and builds SQL over one fixed base query from the values the user enters. Callers set
' TipoDoc and NumeroDoc, then call Inicializa. That loads the field list through clsFDSelecionaDAL
' into glfFiltro, adds an "Informado" column for the entered values and drops the fields turned
' off for some queries. MontaPesquisa and Valida build lookups for a single field, LeituraDados
' loads the matching rows into glfDados, and the navigation members step through those rows.
' MontaSqlDoRegistro then rebuilds a query for the current row.
Option Strict Off
Option Explicit On

Imports SULibrary

Public Class clsFDSelecionaBLL

    ''' <summary>
    ''' Holds the filter definition: one row per field, with nmCampo (the column name in the base
    ''' query), tpCampo and the user's entry in "Informado". It is Nothing until Inicializa or
    ''' Atualiza assigns it.
    ''' </summary>
    Private glfFiltro As clsContainer

    ''' <summary>
    ''' Holds the search results. EOF, Index, Count and the Move methods all act on this container,
    ''' not on the filter.
    ''' </summary>
    Private glfDados As New clsContainer

    Private glfFDSelecionaDAL As New clsFDSelecionaDAL

    Private glfErro As String = ""


    Public Function TemErro() As Boolean

        If glfErro <> "" Then

            TemErro = True

        Else

            TemErro = False

        End If

    End Function

    Public ReadOnly Property EOF() As Boolean

        Get

            EOF = glfDados.EOF

        End Get

    End Property

    Public Property Index() As Integer

        Get
            Index = glfDados.Index
        End Get

        Set(value As Integer)
            glfDados.Index = value
        End Set

    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = glfDados.Count
        End Get

    End Property

    Public Sub MoveFirst()
        glfDados.MoveFirst()
    End Sub

    Public Sub MoveLast()
        glfDados.MoveLast()
    End Sub

    Public Sub MoveNext()
        glfDados.MoveNext()
    End Sub

    Public Sub MovePrevious()
        glfDados.MovePrevious()
    End Sub

    Private lofTipoDoc As Short

    Public Property TipoDoc() As Short

        Get
            TipoDoc = lofTipoDoc
        End Get

        Set(parGerenciador As Short)
            lofTipoDoc = parGerenciador
        End Set

    End Property

    Private lofNumeroDoc As Short

    Public WriteOnly Property NumeroDoc() As Short

        Set(parGerenciador As Short)
            lofNumeroDoc = parGerenciador
        End Set

    End Property

    Public Function ObtemErro() As String

        ObtemErro = glfErro

    End Function

    ''' <summary>
    ''' Exposes the filter container, not the loaded results, so the caller can fill in the
    ''' "Informado" values.
    ''' </summary>
    Public ReadOnly Property Dados() As clsContainer

        Get
            Dados = glfFiltro
        End Get

    End Property

    ''' <summary>
    ''' Replaces the filter with the caller's container. Later SQL building reads its "Informado"
    ''' and tpCampo values.
    ''' </summary>
    Public Sub Atualiza(ByVal parDados As clsContainer)

        glfFiltro = parDados

    End Sub

    ''' <summary>
    ''' Does nothing unless both NumeroDoc and TipoDoc are non-zero, so a zero value leaves the
    ''' filter unloaded.
    ''' </summary>
    Public Sub Inicializa()

        If lofNumeroDoc = 0 Then Exit Sub
        If lofTipoDoc = 0 Then Exit Sub

        glfFiltro = glfFDSelecionaDAL.ObtemQuery(lofTipoDoc, lofNumeroDoc)

        If glfFDSelecionaDAL.TemErro Then

            glfErro = glfFDSelecionaDAL.ObtemErro

            Exit Sub

        End If

        ' This column holds the user's entries; an empty value means "not filtered" in every
        ' builder below.
        glfFiltro.AddField("Informado", enuContainerDataType.enuConString)

        ' The cursor moves on only when a row is kept. A disabled row is deleted in place, and the
        ' loop goes on from wherever Delete leaves the cursor.
        Do Until glfFiltro.EOF

            If HabilitaCampoPorQuery(glfFiltro.FieldByName("nrQuery").AsInteger(), glfFiltro.FieldByName("nrCampo").AsInteger()) Then

                glfFiltro.MoveNext()

            Else

                glfFiltro.Delete()

            End If

        Loop

    End Sub

    ''' <summary>
    ''' Decides whether a field is kept. Query 64 loses fields 3, 4, 11, 12, 18 and 19, query 1001
    ''' loses all of its fields, and every other combination is kept.
    ''' </summary>
    Private Function HabilitaCampoPorQuery(ByVal parNrQuery As Short, ByVal parNrCampo As Short) As Boolean

        HabilitaCampoPorQuery = True

        Select Case parNrQuery

            Case 64

                Select Case parNrCampo

                    Case 3, 4, 11, 12, 18, 19

                        HabilitaCampoPorQuery = False

                End Select

            Case 1001

                HabilitaCampoPorQuery = False

        End Select

    End Function

    ''' <summary>
    ''' Builds the derived table that all searches wrap. It joins candidate classifications to
    ''' cargo, function and a TipoDeficiencia table in another database, whose name is taken from
    ''' the DATABASE parameter of glbDataBaseODBC's connection string.
    ''' </summary>
    Private Function MontaSqlBase() As String

        Dim lofBaseSQL As String

        lofBaseSQL = ""
        lofBaseSQL = lofBaseSQL & " Select"
        lofBaseSQL = lofBaseSQL & " Case When cdTipoConcurso = 0 Then 'Concurso Público' Else 'Processo Seletivo' End as dsTipoConcurso,"
        lofBaseSQL = lofBaseSQL & " cdNroAno,"
        ' STR gives a right-aligned text of length 10, so characters 1–6 are the number and 7–10
        ' the year. Example: 1232024 becomes "   1232024", giving nrConcurso "   123" and
        ' anoConcurso "2024".
        lofBaseSQL = lofBaseSQL & " SUBSTRING(STR(cdNroAno),1,6) as nrConcurso,"
        lofBaseSQL = lofBaseSQL & " SUBSTRING(STR(cdNroAno),7,4) as anoConcurso,"
        lofBaseSQL = lofBaseSQL & " C.cdCargo,"
        lofBaseSQL = lofBaseSQL & " C.dsCargo,"
        lofBaseSQL = lofBaseSQL & " CF.cdFuncao,"
        lofBaseSQL = lofBaseSQL & " CF.dsFuncao,"
        lofBaseSQL = lofBaseSQL & " dsNome,"
        lofBaseSQL = lofBaseSQL & " nrCPF,"
        lofBaseSQL = lofBaseSQL & " NR_RG,"
        lofBaseSQL = lofBaseSQL & " nrClassificacao,"
        lofBaseSQL = lofBaseSQL & " nrNota,"
        lofBaseSQL = lofBaseSQL & " cdInscricao,"
        lofBaseSQL = lofBaseSQL & " dsTipoDeficiencia,"
        lofBaseSQL = lofBaseSQL & " dsObs,"
        lofBaseSQL = lofBaseSQL & " DtPrevistaPosse"
        lofBaseSQL = lofBaseSQL & " From CONC_Classificacao CLA"
        lofBaseSQL = lofBaseSQL & " Left Join " & supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "") & ".dbo.TipoDeficiencia TD ON (TD.cdTipoDeficiencia = CLA.cdTipoDeficiencia)"
        lofBaseSQL = lofBaseSQL & " Left Join Cargo C ON (C.CdCargo = CLA.cdCargo)"
        lofBaseSQL = lofBaseSQL & " Left Join CARGOFUNCAO CF ON (CF.cdCargo = CLA.CdCargo And CF.ID = CLA.ID_CARGOFUNCAO)"

        MontaSqlBase = lofBaseSQL

    End Function

    ''' <summary>
    ''' Quotes a value as an SQL string, doubling apostrophes: O'Neil becomes 'O''Neil'.
    ''' </summary>
    Private Function ValorLiteral(ByVal parValor As String) As String

        ValorLiteral = "'" & Replace(parValor, "'", "''") & "'"

    End Function

    ''' <summary>
    ''' Builds a DISTINCT list of one column's values for a lookup. Only fields that come before
    ''' that column in the filter order, and that hold a value, narrow the list. Example: with
    ''' dsCargo = "Prof" (type 10) earlier, the result ends "Where dsCargo Like '%Prof%' Order By "
    ''' plus the column.
    ''' </summary>
    Public Function MontaPesquisa(ByVal parIndice As Short, ByVal parNmCampo As String) As String

        Dim lofSQL As String
        Dim lofComplemento As String

        lofSQL = "Select DISTINCT " & parNmCampo
        lofComplemento = ""
        lofSQL = lofSQL & " From ("
        lofSQL = lofSQL & MontaSqlBase()
        lofSQL = lofSQL & " ) as Query      "

        glfFiltro.MoveFirst()

        Do Until glfFiltro.EOF

            ' Stops at the requested field, so the field's own entry and every field after it are
            ' ignored.
            If glfFiltro.FieldByName("nmCampo").AsString() = parNmCampo Then Exit Do

            If glfFiltro.FieldByName("Informado").AsString() = "" Then

                glfFiltro.MoveNext()

                Continue Do

            End If

            If lofComplemento = "" Then

                lofComplemento = " Where " & glfFiltro.FieldByName("nmCampo").AsString()

            Else

                lofComplemento = lofComplemento & " And " & glfFiltro.FieldByName("nmCampo").AsString()

            End If

            ' Type "10" fields match as a contains search with LIKE; all others use exact equality
            ' with a quoted literal.
            If glfFiltro.FieldByName("tpCampo").AsString() = "10" Then

                lofComplemento = lofComplemento & " Like '%" & Replace(glfFiltro.FieldByName("Informado").AsString(), "'", "''") & "%'"

            Else

                lofComplemento = lofComplemento & " = " & ValorLiteral(glfFiltro.FieldByName("Informado").AsString())

            End If

            glfFiltro.MoveNext()

        Loop

        ' The loop moved the filter cursor, so it is put back on the caller's row.
        glfFiltro.Index = parIndice

        lofSQL = lofSQL & lofComplemento

        lofSQL = lofSQL & " Order By " & parNmCampo

        MontaPesquisa = lofSQL

    End Function

    ''' <summary>
    ''' Returns True when the value entered for one field exists among rows that match the earlier
    ''' filled fields. It reuses MontaPesquisa, removes its ORDER BY and adds an equality test for
    ''' the value.
    ''' </summary>
    Public Function Valida(ByVal parIndice As Short, ByVal parNmCampo As String, ByVal partpCampo As Short, ByVal parValue As String) As Boolean

        Dim lofSQL As String

        lofSQL = MontaPesquisa(parIndice, parNmCampo)

        Valida = False

        ' Cuts the text just before "Order By", which MontaPesquisa always appends last.
        lofSQL = Mid(lofSQL, 1, InStr(lofSQL, "Order By") - 1)

        ' Adds " Where " when no earlier field added a condition; otherwise joins with " And ".
        If InStr(lofSQL, "Where") = 0 Then

            lofSQL = lofSQL & " Where "

        Else

            lofSQL = lofSQL & " And "

        End If

        ' Type 10 values are wrapped in double quotes after supDuplicaAspas. Other types use
        ' ValorLiteral's single quotes.
        If partpCampo = 10 Then

            lofSQL = lofSQL & parNmCampo & " = """ & supDuplicaAspas(parValue) & """"

        Else

            lofSQL = lofSQL & parNmCampo & " = " & ValorLiteral(parValue)

        End If

        If supExisteSQL(lofSQL, 0, glbDatabaseEmpresaODBC) Then

            Valida = True

            Exit Function

        End If

    End Function

    ''' <summary>
    ''' Same condition building as MontaPesquisa, but over every filled field with no early stop,
    ''' selecting all columns and adding no ordering.
    ''' </summary>
    Private Function MontaSqlComFiltro() As String

        Dim lofSQL As String
        Dim lofComplemento As String

        lofSQL = "Select * "

        lofComplemento = ""

        lofSQL = lofSQL & " From ("

        lofSQL = lofSQL & MontaSqlBase()

        lofSQL = lofSQL & " ) as Query      "

        glfFiltro.MoveFirst()

        Do Until glfFiltro.EOF

            If glfFiltro.FieldByName("Informado").AsString() = "" Then

                glfFiltro.MoveNext()

                Continue Do

            End If

            If lofComplemento = "" Then

                lofComplemento = " Where " & glfFiltro.FieldByName("nmCampo").AsString()

            Else

                lofComplemento = lofComplemento & " And " & glfFiltro.FieldByName("nmCampo").AsString()

            End If

            If glfFiltro.FieldByName("tpCampo").AsString() = "10" Then

                lofComplemento = lofComplemento & " Like '%" & Replace(glfFiltro.FieldByName("Informado").AsString(), "'", "''") & "%'"

            Else

                lofComplemento = lofComplemento & " = " & ValorLiteral(glfFiltro.FieldByName("Informado").AsString())

            End If

            glfFiltro.MoveNext()

        Loop

        lofSQL = lofSQL & lofComplemento

        MontaSqlComFiltro = lofSQL

    End Function

    ''' <summary>
    ''' Loads the rows matching every filled filter into glfDados, which EOF, Count and the Move
    ''' methods then read.
    ''' </summary>
    Public Function LeituraDados()

        Dim lofSQL As String

        lofSQL = MontaSqlComFiltro()

        glfDados.LoadFromSQL(lofSQL, glbDatabaseEmpresaODBC, 0, False)

    End Function

    ''' <summary>
    ''' Builds a query that matches the current glfDados row. For each filter field it uses the
    ''' value of the same-named column in that row rather than the user's entry. LeituraDados must
    ''' have run and the cursor must be on a row, and each nmCampo must be a column of the base
    ''' query.
    ''' </summary>
    Public Function MontaSqlDoRegistro() As String

        Dim lofSQL As String
        Dim lofComplemento As String

        lofSQL = "Select * "

        lofComplemento = ""

        lofSQL = lofSQL & " From ("

        lofSQL = lofSQL & MontaSqlBase()

        lofSQL = lofSQL & " ) as Query      "

        glfFiltro.MoveFirst()

        Do Until glfFiltro.EOF

            ' Columns that are blank after trimming are left out, so empty values in the row add
            ' no condition.
            If Trim(glfDados.FieldByName(glfFiltro.FieldByName("nmCampo").AsString()).AsString()) = "" Then

                glfFiltro.MoveNext()

                Continue Do

            End If

            If lofComplemento = "" Then

                lofComplemento = " Where " & glfFiltro.FieldByName("nmCampo").AsString()

            Else

                lofComplemento = lofComplemento & " And " & glfFiltro.FieldByName("nmCampo").AsString()

            End If

            If glfFiltro.FieldByName("tpCampo").AsString() = "10" Then

                lofComplemento = lofComplemento & " Like '%" & Replace(glfDados.FieldByName(glfFiltro.FieldByName("nmCampo").AsString()).AsString(), "'", "''") & "%'"

            Else

                lofComplemento = lofComplemento & " = " & ValorLiteral(glfDados.FieldByName(glfFiltro.FieldByName("nmCampo").AsString()).AsString())

            End If

            glfFiltro.MoveNext()

        Loop

        lofSQL = lofSQL & lofComplemento

        MontaSqlDoRegistro = lofSQL

    End Function

End Class

' Rebuilds the AV_Avaliacao, AV_Fator, AV_Questao, AV_Alternativa and AV_FatorCargo tables from
' the AV_Avaliacoes, AV_Temas, AV_Questoes and AV_Alternativas tables of the company database,
' then loads weights per cargo from a fixed-width text file. CopiaAVD_Antiga empties the target
' tables and walks the source evaluations. For each one, InsereAVD inserts the header and calls
' InsereFator, which calls InsereQuestao per theme, which calls InsereAlternativa per question.
' The nesting shares module-level recordsets and code counters, so each inner routine reads its
' parent's current row and codes and must run while that parent cursor is positioned. Every
' statement is built as text in glbSQL and run through supCreateRecordset.
Imports VBLibrary
Imports SULibrary

Module Cavaco
    ''' <summary>
    ''' New-table codes for the row being copied at each level. locCdFator, locCdQuestao and
    ''' locCdAlternativa restart at 1 for every parent row, while locCdAvaliacao comes from the
    ''' mapping in CopiaAVD_Antiga.
    ''' </summary>
    Dim locCdAvaliacao As Int16
    Dim locCdFator As Int16
    Dim locCdQuestao As Int16
    Dim locCdAlternativa As Int16
    ''' <summary>
    ''' Source cursors, one per nesting level, kept open while the next level runs so inner routines
    ''' can read the parent's id fields.
    ''' </summary>
    Dim snpAvaliacao As DAORecordset
    Dim snpFator As DAORecordset
    Dim snpQuestao As DAORecordset
    Dim snpAlternativa As DAORecordset

    ''' <summary>
    ''' Empties all five target tables first, so a rerun starts from empty tables rather than adding
    ''' to rows from an earlier copy.
    ''' </summary>
    Public Sub CopiaAVD_Antiga()
        glbSQL = "DELETE FROM AV_Avaliacao"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSSomenteAdição, glbPlataforma) Then

        End If
        glbSQL = "DELETE FROM AV_Fator"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSSomenteAdição, glbPlataforma) Then

        End If
        glbSQL = "DELETE FROM AV_Questao"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSSomenteAdição, glbPlataforma) Then

        End If
        glbSQL = "DELETE FROM AV_Alternativa"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSSomenteAdição, glbPlataforma) Then

        End If
        glbSQL = "DELETE FROM AV_FatorCargo"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSSomenteAdição, glbPlataforma) Then

        End If
        locCdAvaliacao = 0
        glbSQL = "SELECT * From AV_Avaliacoes"
        glbSQL = glbSQL & " order by  idAvaliacao"
        ' The copy runs only when this call returns False, the same test used by the other readers
        ' in this module. Results of the DELETE and INSERT calls are not checked.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSTitular, glbPlataforma, snpAvaliacao) Then
            locCdAvaliacao = 0
            Do While Not snpAvaliacao.EOF
                ' Every branch below overwrites this increment. Source ids 6, 1, 7, 3, 4 and 5
                ' become codes 1 to 6, and any other id is shifted by 100, so id 2 becomes 102 and
                ' id 8 becomes 108, keeping them apart from 1 to 6.
                locCdAvaliacao = locCdAvaliacao + 1
                Select Case snpAvaliacao("idAvaliacao").Value
                    Case 6 : locCdAvaliacao = 1
                    Case 1 : locCdAvaliacao = 2
                    Case 7 : locCdAvaliacao = 3
                    Case 3 : locCdAvaliacao = 4
                    Case 4 : locCdAvaliacao = 5
                    Case 5 : locCdAvaliacao = 6
                    Case Else
                        locCdAvaliacao = snpAvaliacao("idAvaliacao").Value + 100
                End Select
                ' InsereAVD copies this evaluation with all its themes, questions and alternatives
                ' before MoveNext, because those routines read snpAvaliacao's current row.
                InsereAVD()
                snpAvaliacao.MoveNext()
            Loop
            snpAvaliacao.Close()
            ' Runs once after all evaluations are copied. The file's single-character cdAvaliacao
            ' column is inserted as it stands, without going through the mapping above.
            InsereCargoFator()
        End If
    End Sub
    ''' <summary>
    ''' Copies the alternatives of snpQuestao's current question, numbering them from 1 in
    ''' idAlternativa then nrSqAlternativa order. It relies on locCdAvaliacao, locCdFator and
    ''' locCdQuestao already being set by the enclosing loops, so it needs to run from inside
    ''' InsereQuestao's loop.
    ''' </summary>
    Public Sub InsereAlternativa()
        glbSQL = "SELECT * FROM AV_Alternativas"
        glbSQL = glbSQL & " WHERE idQuestao = " & snpQuestao("idQuestao").Value
        glbSQL = glbSQL & " order by idAlternativa,nrSqAlternativa"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSTitular, glbPlataforma, snpAlternativa) Then
            locCdAlternativa = 0
            Do While Not snpAlternativa.EOF
                locCdAlternativa = locCdAlternativa + 1
                glbSQL = "INSERT INTO AV_Alternativa("
                glbSQL = glbSQL & "cdAvaliacao,"
                glbSQL = glbSQL & "cdFator,"
                glbSQL = glbSQL & "cdQuestao,"
                glbSQL = glbSQL & "cdAlternativa,"
                glbSQL = glbSQL & "dsAlternativa,"
                glbSQL = glbSQL & "nrPeso,"
                glbSQL = glbSQL & "inCorreta,"
                glbSQL = glbSQL & "dsTraduz)"
                glbSQL = glbSQL & " VALUES ("
                glbSQL = glbSQL & locCdAvaliacao & ","
                glbSQL = glbSQL & locCdFator & ","
                glbSQL = glbSQL & locCdQuestao & ","
                glbSQL = glbSQL & locCdAlternativa & ","
                ' Text values are passed through supDuplicaAspas and wrapped in double quotes.
                ' inCorreta is always written as 0, and dsTraduz is upper-cased before quoting.
                glbSQL = glbSQL & """" & supDuplicaAspas(snpAlternativa("dsTexto").Value) & ""","
                glbSQL = glbSQL & snpAlternativa("nrPeso").Value & ","
                glbSQL = glbSQL & "0" & ","
                glbSQL = glbSQL & """" & supDuplicaAspas(UCase(snpAlternativa("dsTraduz").Value)) & """)"
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSSomenteAdição, glbPlataforma) Then

                End If
                snpAlternativa.MoveNext()
            Loop
            snpAlternativa.Close()
        End If
    End Sub
    ''' <summary>
    ''' Inserts the header for snpAvaliacao's current row under locCdAvaliacao, then copies its
    ''' themes. Only the description, validity dates, question total and theme-sequence flag come
    ''' from the source. The other columns get fixed values: type 3, maximum grade 100, inObservacao
    ''' 1, the remaining flags 0 and a Null publication date.
    ''' </summary>
    Private Sub InsereAVD()
        glbSQL = "INSERT INTO AV_Avaliacao ("
        glbSQL = glbSQL & "cdAvaliacao,"
        glbSQL = glbSQL & "dsAvaliacao,"
        glbSQL = glbSQL & "dtInicioValidade,"
        glbSQL = glbSQL & "dtFimValidade,"
        glbSQL = glbSQL & "nrTotalQuestoes,"
        glbSQL = glbSQL & "inTemasEmSequencia,"
        glbSQL = glbSQL & "idTpAvaliacao,"
        glbSQL = glbSQL & "nrNotaMaxima,"
        glbSQL = glbSQL & "inAnonima,"
        glbSQL = glbSQL & "inScore,"
        glbSQL = glbSQL & "inAgendaObrigatoria,"
        glbSQL = glbSQL & "inSemCorrecao,"
        glbSQL = glbSQL & "inSemPessoa,"
        glbSQL = glbSQL & "inUsaTemas,"
        glbSQL = glbSQL & "inObservacao,"
        glbSQL = glbSQL & "dtPublicacao"
        glbSQL = glbSQL & ") VALUES ("
        glbSQL = glbSQL & locCdAvaliacao & ","
        ' Appending an empty string turns a Null description into empty text before quoting.
        glbSQL = glbSQL & """" & supDuplicaAspas(snpAvaliacao("dsAvaliacao").Value & "") & """" & ","
        ' Dates are written as month/day/year between # signs, the Jet/Access date literal form.
        glbSQL = glbSQL & "#" & VB6Methods.Format6(snpAvaliacao("dtInicioValidade").Value, "mm/dd/yyyy", 0, 0) & "#" & ","
        glbSQL = glbSQL & "#" & VB6Methods.Format6(snpAvaliacao("dtFimValidade").Value, "mm/dd/yyyy", 0, 0) & "#" & ","
        glbSQL = glbSQL & snpAvaliacao("nrTotalQuestoes").Value & ","
        glbSQL = glbSQL & snpAvaliacao("inTemasEmSequencia").Value & ","
        glbSQL = glbSQL & "3" & ","
        glbSQL = glbSQL & "100" & ","
        glbSQL = glbSQL & "0" & ","
        glbSQL = glbSQL & "0" & ","
        glbSQL = glbSQL & "0" & ","
        glbSQL = glbSQL & "0" & ","
        glbSQL = glbSQL & "0" & ","
        glbSQL = glbSQL & "0" & ","
        glbSQL = glbSQL & "1" & ","
        glbSQL = glbSQL & "Null" & ")"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSSomenteAdição, glbPlataforma) Then

        End If
        InsereFator()
    End Sub

    ''' <summary>
    ''' Reads C:\BaseAV\CargoFator.txt as file number 1, skipping three header lines and stopping at
    ''' end of file or at the first empty line. Each data line is fixed-width and yields seven
    ''' AV_FatorCargo rows, one per factor code 1 to 7.
    ''' </summary>
    Private Sub InsereCargoFator()
        Dim ll As String = ""
        Dim loI As Int16
        VB6FileMethods.FileOpen6(1, "C:\BaseAV\CargoFator.txt", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        ll = VB6FileMethods.FileLineInput6(1)
        ll = VB6FileMethods.FileLineInput6(1)
        ll = VB6FileMethods.FileLineInput6(1)
        Do While VB6FileMethods.EOF6(1) = False
            ll = VB6FileMethods.FileLineInput6(1)
            If ll = "" Then
                Exit Do
            End If
            ' Example: a line with 012 in columns 1-3 and 2 in column 41 gives seven rows with
            ' cdCargo 012, cdAvaliacao 2 and cdFator 1 to 7. Each weight is the single character
            ' at column 5, 9, 15, 21, 23, 27 or 33, in that order. Values are inserted unquoted,
            ' so these columns must hold digits.
            For loI = 1 To 7
                glbSQL = "Insert Into AV_FatorCargo"
                glbSQL = glbSQL & " (cdCargo,cdAvaliacao,cdFator,nrPesoFator) Values ("
                glbSQL = glbSQL & Mid(ll, 1, 3)
                glbSQL = glbSQL & "," & Mid(ll, 41, 1)
                glbSQL = glbSQL & "," & loI
                Select Case loI
                    Case 1 : glbSQL = glbSQL & "," & Mid(ll, 5, 1)
                    Case 2 : glbSQL = glbSQL & "," & Mid(ll, 9, 1)
                    Case 3 : glbSQL = glbSQL & "," & Mid(ll, 15, 1)
                    Case 4 : glbSQL = glbSQL & "," & Mid(ll, 21, 1)
                    Case 5 : glbSQL = glbSQL & "," & Mid(ll, 23, 1)
                    Case 6 : glbSQL = glbSQL & "," & Mid(ll, 27, 1)
                    Case 7 : glbSQL = glbSQL & "," & Mid(ll, 33, 1)
                End Select
                glbSQL = glbSQL & ")"
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSSomenteAdição, glbPlataforma) Then

                End If
            Next loI
        Loop
        VB6FileMethods.FileClose6(1)
    End Sub

    ''' <summary>
    ''' Copies the themes of snpAvaliacao's current row, in nrSequencia order, as factors numbered
    ''' from 1. locCdFator fills both cdFator and nrSequencia, so gaps in the source sequence are
    ''' closed up. Each theme's questions are copied before moving to the next theme.
    ''' </summary>
    Private Sub InsereFator()
        glbSQL = "SELECT * FROM AV_Temas"
        glbSQL = glbSQL & " WHERE idAvaliacao = " & snpAvaliacao("idAvaliacao").Value
        glbSQL = glbSQL & " order by nrSequencia"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSTitular, glbPlataforma, snpFator) Then
            locCdFator = 0
            Do While Not snpFator.EOF
                locCdFator = locCdFator + 1
                glbSQL = "INSERT INTO AV_Fator("
                glbSQL = glbSQL & "cdAvaliacao,"
                glbSQL = glbSQL & "cdFator,"
                glbSQL = glbSQL & "dsFator,"
                glbSQL = glbSQL & "nrSequencia,"
                glbSQL = glbSQL & "nrPeso)"
                glbSQL = glbSQL & " VALUES ("
                glbSQL = glbSQL & locCdAvaliacao & ","
                glbSQL = glbSQL & locCdFator & ","
                glbSQL = glbSQL & """" & supDuplicaAspas(snpFator("dsTema").Value) & ""","
                glbSQL = glbSQL & locCdFator & ","
                glbSQL = glbSQL & snpFator("nrPeso").Value & ")"
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSSomenteAdição, glbPlataforma) Then

                End If
                InsereQuestao()
                snpFator.MoveNext()
            Loop
            snpFator.Close()
        End If
    End Sub
    ''' <summary>
    ''' Selects the questions of the current evaluation and theme, numbering them from 1 into both
    ''' cdQuestao and nrSequencia.
    ''' </summary>
    Private Sub InsereQuestao()
        glbSQL = "SELECT * FROM AV_Questoes"
        glbSQL = glbSQL & " WHERE idAvaliacao = " & snpAvaliacao("idAvaliacao").Value
        glbSQL = glbSQL & " and idTema = " & snpFator("idTema").Value
        glbSQL = glbSQL & " order by idAvaliacao,idTema,nrSequencia"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSTitular, glbPlataforma, snpQuestao) Then
            locCdQuestao = 0
            Do While Not snpQuestao.EOF
                locCdQuestao = locCdQuestao + 1
                glbSQL = "INSERT INTO AV_Questao("
                glbSQL = glbSQL & "cdAvaliacao,"
                glbSQL = glbSQL & "cdFator,"
                glbSQL = glbSQL & "cdQuestao,"
                glbSQL = glbSQL & "dsQuestao,"
                glbSQL = glbSQL & "nrTotalAlternativas,"
                glbSQL = glbSQL & "nrQtAlternativasOk,"
                glbSQL = glbSQL & "nrMaxAltAssinaladas,"
                glbSQL = glbSQL & "nrTpQuestao,"
                glbSQL = glbSQL & "dsObsCaption,"
                glbSQL = glbSQL & "nrGabarito,"
                glbSQL = glbSQL & "nrPeso,"
                glbSQL = glbSQL & "nrSequencia,"
                glbSQL = glbSQL & "InObsObrigatoria,"
                glbSQL = glbSQL & "inAcertoParcial,"
                glbSQL = glbSQL & "inCemPercetObrig)"
                glbSQL = glbSQL & " VALUES ("
                glbSQL = glbSQL & locCdAvaliacao & ","
                glbSQL = glbSQL & locCdFator & ","
                glbSQL = glbSQL & locCdQuestao & ","
                glbSQL = glbSQL & """" & supDuplicaAspas(snpQuestao("dsTexto").Value) & ""","
                glbSQL = glbSQL & "0" & ","
                glbSQL = glbSQL & "0" & ","
                glbSQL = glbSQL & "0" & ","
                ' Every question is written with type 11, zero alternative counts and gabarito,
                ' and a single-space observation caption.
                glbSQL = glbSQL & "11" & ","
                glbSQL = glbSQL & """" & supDuplicaAspas(" ") & ""","
                glbSQL = glbSQL & "0" & ","
                ' The source weight is divided by 100, so 50 becomes 0.5.
                glbSQL = glbSQL & snpQuestao("nrPeso").Value / 100 & ","
                glbSQL = glbSQL & locCdQuestao & ","
                glbSQL = glbSQL & "0" & ","
                glbSQL = glbSQL & "0" & ","
                glbSQL = glbSQL & "0" & ")"
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSSomenteAdição, glbPlataforma) Then

                End If
                ' Alternatives are copied while snpQuestao still sits on this question, because
                ' InsereAlternativa reads its idQuestao.
                InsereAlternativa()
                snpQuestao.MoveNext()
            Loop
            snpQuestao.Close()
        End If
    End Sub
End Module

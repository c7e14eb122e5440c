' Counts competition records and prepares lookup dialogs, all through shared module-level globals.
' The three counting functions each build a WHERE clause into glbSQL and open it with
' supCreateRecordset, which leaves its result in glbSnapShot. They then read RecordCount and close
' the snapshot. ConsultaTabelaConcurso does not query anything itself: it fills the title, table,
' column, return-field, SQL and connection globals, then hands control to supConsultaTabela. Every
' routine overwrites glbSQL, so each call must finish using it before another routine rebuilds it.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VBRUN
Public Module Concurso

    ''' <summary>
    ''' Returns the number of CONC_ConcursoFuncionario rows for the given competition type, number
    ''' and cargo. It returns 0 when no row matches and -1 when the recordset cannot be opened. A
    ''' pInscricao of 0 counts every row with a positive inscription, while any other value narrows
    ''' the count to that single inscription.
    ''' </summary>
    Public Function ConcursoFuncionarioContratado(pTipoConcurso As Short, pConcurso As Double, pCargo As Short, Optional pInscricao As Double = 0) As Short

        ConcursoFuncionarioContratado = 0

        ' Only one column is selected because the caller receives nothing but the row count.
        glbSQL = "Select dtInclusao from CONC_ConcursoFuncionario "
        glbSQL = glbSQL & " Where cdTipoConcurso = " & pTipoConcurso
        glbSQL = glbSQL & " and cdNroAno = " & pConcurso
        glbSQL = glbSQL & " and cdCargo = " & pCargo

        ' Zero works as a wildcard. For example, pInscricao = 0 appends "cdInscricao > 0" instead
        ' of "cdInscricao = 0".
        If pInscricao = 0 Then
            glbSQL = glbSQL & " and cdInscricao > 0"
        Else
            glbSQL = glbSQL & " and cdInscricao = " & pInscricao
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            ConcursoFuncionarioContratado = -1
            Exit Function
        End If

        ' An empty snapshot goes straight to 0, so RecordCount is read only when at least one row
        ' is present.
        If Not glbSnapShot.EOF Then
            ConcursoFuncionarioContratado = glbSnapShot.RecordCount
        Else
            ConcursoFuncionarioContratado = 0
        End If
        ' The snapshot is closed only on the success path, because the failure branch exits before
        ' it is opened.
        glbSnapShot.Close()

    End Function

    ''' <summary>
    ''' Counts CONC_Classificacao rows for a competition and returns -1 if the query cannot be
    ''' opened. The result is a Double even though it holds a whole count.
    ''' </summary>
    Public Function NroClassificados(pTipoConcurso As Short, pConcurso As Double, pCargo As Short, pIDFuncao As Short) As Double

        NroClassificados = 0

        glbSQL = "Select * from CONC_Classificacao "
        glbSQL = glbSQL & " Where cdTipoConcurso = " & pTipoConcurso
        glbSQL = glbSQL & " and cdNroAno = " & pConcurso

        ' A pCargo of 0 counts across all cargos with a positive code.
        If pCargo = 0 Then
            glbSQL = glbSQL & " and cdCargo > 0"
        Else
            glbSQL = glbSQL & " and cdCargo = " & pCargo
        End If

        ' Zero here is not a wildcard. It restricts the count to rows whose id_CargoFuncao is
        ' null, so rows tied to a specific function are excluded.
        If pIDFuncao = 0 Then
            glbSQL = glbSQL & " and id_CargoFuncao is null"
        Else
            glbSQL = glbSQL & " and id_CargoFuncao = " & pIDFuncao
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            NroClassificados = -1
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            NroClassificados = glbSnapShot.RecordCount
        Else
            NroClassificados = 0
        End If
        glbSnapShot.Close()

    End Function

    ''' <summary>
    ''' Returns a string of the form "date@count", where the date part is always the fixed text
    ''' "00/00/0000". For example, three matching rows give "00/00/0000@3". When the query fails,
    ''' the result starts with "Error=" instead, so callers must check for that prefix before
    ''' splitting on "@".
    ''' </summary>
    Public Function ConsisteVagasConcurso(pTipoConcurso As Short, pConcurso As Double, pCargo As Short, Optional pFuncao As Short = 0) As String
        ConsisteVagasConcurso = "00/00/0000@" & "0"
        glbSQL = "Select * from CONC_ConcursoFuncionario "
        glbSQL = glbSQL & " Where cdTipoConcurso = " & pTipoConcurso
        glbSQL = glbSQL & " and cdNroAno = " & pConcurso
        If pCargo = 0 Then
            glbSQL = glbSQL & " and cdCargo > 0"
        Else
            glbSQL = glbSQL & " and cdCargo = " & pCargo
        End If
        ' Unlike NroClassificados, a pFuncao of 0 adds no function filter at all, so rows with and
        ' without a function are counted together.
        If pFuncao <> 0 Then
            glbSQL = glbSQL & " and ID_CARGOFUNCAO = " & pFuncao
        End If
        glbSQL = glbSQL & " order by dtInclusao ASC"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            ' ErrorToString with no argument gives the text of the current runtime error, which
            ' follows supCreateRecordset's failure.
            ConsisteVagasConcurso = "Error=" & ErrorToString()
            Exit Function
        End If
        If Not glbSnapShot.EOF Then
            ConsisteVagasConcurso = "00/00/0000@" & glbSnapShot.RecordCount
        Else
            ConsisteVagasConcurso = "00/00/0000@" & "0"
        End If
        glbSnapShot.Close()
    End Function

    ''' <summary>
    ''' Configures and opens a lookup dialog for the table named by PTabela. The meaning of p1 to p3
    ''' depends on the case: p1 is the competition type, p2 the competition number and p3 the cargo,
    ''' each used only where the case's SQL needs it. If PTabela matches no case, the globals keep
    ''' whatever earlier values they held and the lookup still opens.
    ''' </summary>
    Public Sub ConsultaTabelaConcurso(PTabela As String, Optional p1 As String = "", Optional p2 As String = "", Optional p3 As String = "")


        ' The hourglass is set here and is not restored anywhere in this routine.
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

        Select Case PTabela
            Case "Local de Publicação"
                ' Platform 1 identifies the database by name with an empty connect string. Any
                ' other platform uses the ODBC connect string and leaves the database name empty.
                If glbPlataforma = 1 Then
                    glbConnect = ""
                    glbNomeDatabase = glbDataBaseEmpresa.Name
                Else
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                End If
                glbTituloConsulta = "Local de Publicação"
                glbNomeTabela = "CONC_LocalPublicacao"
                ' glbCampo lists the displayed fields in the same order as the column captions in
                ' glbNomeColunas, one bracketed name per column.
                glbCampo = "[cdLocalPublicacao] [dsLocalPublicacao]"
                'Os nomes das colunas tem que existir no map do eventgrid.
                glbNomeColunas = "[Código] [Descrição]"
                'Código do campo a ser retornado
                glbRetorno = "cdLocalPublicacao"
                glbSQL = "Select * from CONC_LocalPublicacao order by cdLocalPublicacao"
            Case "Tipo de Prova"
                If glbPlataforma = 1 Then
                    glbConnect = ""
                    glbNomeDatabase = glbDataBaseEmpresa.Name
                Else
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                End If
                glbTituloConsulta = "Tipo de Prova"
                glbNomeTabela = "CONC_TipoProva"
                glbCampo = "[cdTipoProva] [dsTipoProva]"
                'Os nomes das colunas tem que existir no map do eventgrid.
                glbNomeColunas = "[Código] [Descrição]"
                'Código do campo a ser retornado
                glbRetorno = "cdTipoProva"
                glbSQL = "Select * from CONC_TipoProva order by cdTipoProva"
            Case "Concurso"
                If glbPlataforma = 1 Then
                    glbConnect = ""
                    glbNomeDatabase = glbDataBaseEmpresa.Name
                Else
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                End If
                glbTituloConsulta = "Concurso"
                glbNomeTabela = "CONC_Concurso"
                glbCampo = "[cdNroAno] [dtPublicacao]"
                'Os nomes das colunas tem que existir no map do eventgrid.
                glbNomeColunas = "[Concurso] [Data de Publicação]"
                'Código do campo a ser retornado
                glbRetorno = "cdNroAno"
                ' Val turns an empty or non-numeric p1 into 0, so the SQL always receives a number
                ' rather than raw text.
                glbSQL = "Select cdNroAno, dtPublicacao from CONC_Concurso where cdTipoConcurso = " & Val(p1) & " order by cdNroAno"
            Case "Tipo Deficiência"
                ' This case reads the general database objects, glbDatabase and glbDataBaseODBC,
                ' instead of the company ones used by every other case.
                If glbPlataforma = 1 Then
                    glbConnect = ""
                    glbNomeDatabase = glbDatabase.Name
                Else
                    glbNomeDatabase = ""
                    glbConnect = glbDataBaseODBC.Connect
                End If
                glbTituloConsulta = "Tipo de Deficiência"
                glbNomeTabela = "TipoDeficiencia"
                glbCampo = "[cdTipoDeficiencia] [dsTipoDeficiencia]"
                'Os nomes das colunas tem que existir no map do eventgrid.
                glbNomeColunas = "[Código] [Descrição]"
                'Código do campo a ser retornado
                glbRetorno = "cdTipoDeficiencia"
                glbSQL = "Select * from TipoDeficiencia order by cdTipoDeficiencia"
            Case "Cargos do Concurso"
                If glbPlataforma = 1 Then
                    glbConnect = ""
                    glbNomeDatabase = glbDataBaseEmpresa.Name
                Else
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                End If
                glbTituloConsulta = "Cargos do Concurso"
                glbNomeTabela = "CONC_Cargo"
                ' The field list uses table-qualified names without brackets, matching the columns
                ' returned by the join with Cargo.
                glbCampo = "Cargo.cdCargo Cargo.dsCargo"
                'Os nomes das colunas tem que existir no map do eventgrid.
                glbNomeColunas = "[Código] [Descrição]"
                'Código do campo a ser retornado
                glbRetorno = "cdCargo"
                ' distinct prevents duplicates when a cargo appears in several CONC_Cargo rows for
                ' the same competition.
                glbSQL = "Select distinct Cargo.cdCargo, Cargo.dsCargo from CONC_Cargo, Cargo"
                glbSQL = glbSQL & " Where CONC_Cargo.cdCargo = Cargo.cdCargo"
                glbSQL = glbSQL & " and CONC_Cargo.cdTipoConcurso = " & Val(p1)
                glbSQL = glbSQL & " and CONC_Cargo.cdNroAno = " & Val(p2)
                glbSQL = glbSQL & " order by Cargo.cdCargo "
            Case "Funções do Cargo do Concurso"
                If glbPlataforma = 1 Then
                    glbConnect = ""
                    glbNomeDatabase = glbDataBaseEmpresa.Name
                Else
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                End If
                glbTituloConsulta = "Funções do Cargo do Concurso"
                glbNomeTabela = "CargoFuncao"
                glbCampo = "CF.cdFuncao CF.dsFuncao"
                'Os nomes das colunas tem que existir no map do eventgrid.
                glbNomeColunas = "[Código] [Descrição]"
                'Código do campo a ser retornado
                glbRetorno = "cdFuncao"
                glbSQL = " SELECT CF.cdFuncao, CF.dsFuncao "
                glbSQL &= "   FROM CARGOFUNCAO CF "
                glbSQL &= "  INNER JOIN CONC_Cargo CC ON CC.cdCargo = CF.cdCargo "
                glbSQL &= "  WHERE CC.cdTipoConcurso = " & Val(p1)
                glbSQL &= "    AND CC.cdNroAno = " & Val(p2)
                glbSQL &= "    AND CC.cdCargo = " & Val(p3)
                ' A function is listed when its ID equals the competition cargo's ID_CARGOFUNCAO,
                ' or when both values are null.
                glbSQL &= "    AND ((CF.ID = CC.ID_CARGOFUNCAO) "
                glbSQL &= "     OR  ((CF.ID IS NULL) AND (CC.ID_CARGOFUNCAO IS NULL))) "
                glbSQL &= "  ORDER BY CF.cdFuncao "
            Case "Concurso Inscrição"
                If glbPlataforma = 1 Then
                    glbConnect = ""
                    glbNomeDatabase = glbDataBaseEmpresa.Name
                Else
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                End If
                ' p1 "0" produces the "Concurso Público" title and any other value produces
                ' "Processo Seletivo". In both cases p2 is shown through the "0000/0000" mask.
                If p1 = "0" Then
                    glbTituloConsulta = "Concurso Público " & VB6Methods.Format6(p2, "0000/0000", 0, 0)
                Else
                    glbTituloConsulta = "Processo Seletivo " & VB6Methods.Format6(p2, "0000/0000", 0, 0)
                End If
                glbNomeTabela = "CONC_Classificacao"
                glbCampo = "[nrClassificacao] [cdInscricao] [dsNome]"
                'Os nomes das colunas tem que existir no map do eventgrid.
                glbNomeColunas = "[Classificação] [Inscrição] [Nome Candidato]"
                'Código do campo a ser retornado
                glbRetorno = "cdInscricao"
                glbSQL = "Select nrClassificacao, cdInscricao, dsNome"
                glbSQL &= " From CONC_Classificacao"
                ' Even though p1 is compared as text in the title above, Val converts it to a
                ' number for the query.
                glbSQL = glbSQL & " Where CONC_Classificacao.cdTipoConcurso = " & Val(p1)
                glbSQL = glbSQL & " and CONC_Classificacao.cdNroAno = " & Val(p2)
                glbSQL = glbSQL & " and CONC_Classificacao.cdCargo = " & Val(p3)
                glbSQL &= " order by nrClassificacao"
        End Select

        ' supConsultaTabela runs the lookup using the globals set above, so they must all be
        ' assigned before this call.
        supConsultaTabela("", Nothing)

        ' Both parameter globals are reset to "0" after the lookup so that stale values do not
        ' carry into the next one.
        glbParametro = "0"
        glbParametro1 = "0"

    End Sub

End Module

#Region "Imports"

Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods

#End Region

Partial Module CalculationTableSchema

    Private glfEmpresasSEFIP As SULibrary.clsContainer

    '---------------------------------------------------------------------------------------
    ' Procedure : AtualizaVersao5140200
    ' Criação   : 07/07/2017
    ' Descrição : Atualizacao para a versao 5.14.02.00
    '---------------------------------------------------------------------------------------

    Public Sub AtualizaVersao5140200()
        ' Any error raised by the steps below jumps to the handler, so the version stamps are
        ' skipped.
        On Error GoTo Err_AtualizaVersao5140200

        ' FOLHA
        subAjustaInstalacaoFolha()

        ' RESCISAO
        subAjustaInstalacaoRescisao()

        ' The schema steps run before the version stamps, so the new version is recorded only
        ' after they all finish without raising an error.
        subAjustaHabilitacaoCalculo()

        subCriaTabelaHistoricoRescCompl()
        subCriaTabelasCalculo()
        subAlteraTabelasHistoricoSEFIP()

        ' *************** TERMINA PARTE ESPECIFICA ******************* '

        If supAtualizaVersao(5140200, 5140200) Then
            ' The sub exits normally only when both stamps return True. Otherwise execution falls
            ' through into the handler and shows its message box.
            If AtualizaVersaoEmpresa(5140200, 5140200) Then
                Exit Sub
            End If
        End If


Err_AtualizaVersao5140200:
        MsgBox6(supRetornaErroTraduzido(Err, True), vbCritical, Nothing)
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : funRemoveCampoTabela
    ' Criação   : 08/01/2014
    ' Descrição : Funcao para remover campos de tabelas com checagem de dependencias
    '---------------------------------------------------------------------------------------

    Private Function funRemoveCampoTabela(parnmBanco As String,
                                          parnmtabela As String,
                                          parnmCampo As String) As Boolean
        ' Parametro       parnmBanco: Nome do banco
        ' Parametro       parnmtabela: Nome da tabela
        ' Parametro       parnmCampo: Nome do campo
        ' Retorno       : Término normal = True
        Dim mvarSQL As String
        Dim rs As DAORecordset
        ' A bare database name gets ".dbo." appended: "Folha" becomes "Folha.dbo.", which gives
        ' "Folha.dbo.Sysobjects" later. A name that already has a dot is kept as it is. An empty
        ' name leaves the catalog views unqualified.
        If parnmBanco <> "" And InStr(1, parnmBanco, ".") = 0 Then
            parnmBanco = parnmBanco & ".dbo."
        End If

        funRemoveCampoTabela = False

        ' If the column is already absent, the function reports success without touching anything,
        ' so it can be called again safely.
        If Not funVerificaCampoTabela(parnmBanco, parnmCampo, parnmtabela) Then
            funRemoveCampoTabela = True
            Exit Function
        End If


        mvarSQL = ""

        ' Lists the default constraints (xtype 'D') bound to the column. SQL Server refuses to
        ' drop a column while a default still references it, so these are removed first. Single
        ' quotes are doubled to keep the names valid inside the literals.
        mvarSQL = mvarSQL & "SELECT"
        mvarSQL = mvarSQL & "   Sysobjects.Name as nmConstraint "
        mvarSQL = mvarSQL & " FROM"
        mvarSQL = mvarSQL & "   " & parnmBanco & "Sysobjects AS Sysobjects"
        mvarSQL = mvarSQL & "   INNER JOIN " & parnmBanco & "Sysconstraints AS Sysconstraints"
        mvarSQL = mvarSQL & "     ON Sysobjects.Id = Sysconstraints.Constid"
        mvarSQL = mvarSQL & "        AND Sysobjects.Xtype = 'D'"
        mvarSQL = mvarSQL & "   INNER JOIN " & parnmBanco & "Syscolumns AS Syscolumns"
        mvarSQL = mvarSQL & "     ON Syscolumns.Id = Sysconstraints.Id"
        mvarSQL = mvarSQL & "        AND Syscolumns.Colid = Sysconstraints.Colid"
        mvarSQL = mvarSQL & " WHERE  Sysconstraints.Id = Object_Id('" & Replace(parnmBanco & parnmtabela, "'", "''") & "')"
        mvarSQL = mvarSQL & "    AND upper(Syscolumns.Name) = upper('" & Replace(parnmCampo, "'", "''") & "')"


        If (Not supCreateRecordset(mvarSQL, 0, Nothing, glbDatabaseEmpresaODBC,
                                   TipoRecordset.rdSnapshot, glbPlataforma, rs)) = 0 Then
            Do While Not rs.EOF
                ' Any "]" in the constraint name is doubled so the bracketed identifier stays
                ' valid.
                mvarSQL = "ALTER TABLE " & parnmBanco & parnmtabela & " DROP CONSTRAINT [" & Replace(rs("nmConstraint").Value, "]", "]]") & "]"


                If Not supCreateRecordset(mvarSQL, 0, Nothing, glbDatabaseEmpresaODBC,
                                          TipoRecordset.rdExecute, glbPlataforma) Then

                    ' If a constraint drop fails, the statement and error are logged and the run
                    ' is marked cancelled. The function returns False and leaves the column in
                    ' place.
                    FilePrintLine6(locFile, mvarSQL)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    rs.Close()
                    Exit Function
                End If

                rs.MoveNext()
            Loop
            rs.Close()

            ' The column is dropped only after every default constraint on it has been removed.
            mvarSQL = "ALTER TABLE " & parnmBanco & parnmtabela & " DROP COLUMN [" & Replace(parnmCampo, "]", "]]") & "]"
            If Not supCreateRecordset(mvarSQL, 0, Nothing, glbDatabaseEmpresaODBC,
                                      TipoRecordset.rdExecute, glbPlataforma) Then
                ' A failed column drop is logged the same way, and the function result stays
                ' False.
                FilePrintLine6(locFile, mvarSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                funRemoveCampoTabela = True
                Exit Function
            End If
        End If
    End Function

    '---------------------------------------------------------------------------------------
    ' Procedure : funVerificaCampoTabela
    ' Criação   : 08/01/2014
    ' Descrição : Função que verifica se um campo existe em uma tabela
    '---------------------------------------------------------------------------------------

    Private Function funVerificaCampoTabela(parnmBanco As String,
                                            parnmCampo As String,
                                            parnmtabela As String) As Boolean
        ' Parametro       parnmBanco: Nome do banco
        ' Parametro       parnmCampo: Nome do campo
        ' Parametro       parnmtabela: Nome da tabela
        ' Retorno       : True se o campo existe e false se nao
        Dim mvarSQL As String
        Dim rssql As DAORecordset
        ' The ".dbo." suffix is skipped when funRemoveCampoTabela passes a name it has already
        ' suffixed, because that name now contains a dot.
        If parnmBanco <> "" And InStr(1, parnmBanco, ".") = 0 Then
            parnmBanco = parnmBanco & ".dbo."
        End If
        funVerificaCampoTabela = False

        mvarSQL = ""

        mvarSQL = mvarSQL & "SELECT"
        mvarSQL = mvarSQL & "   Syscolumns.*"
        mvarSQL = mvarSQL & " FROM"
        mvarSQL = mvarSQL & "   " & parnmBanco & "Syscolumns AS Syscolumns"
        mvarSQL = mvarSQL & "   INNER JOIN (SELECT"
        mvarSQL = mvarSQL & "                 *"
        mvarSQL = mvarSQL & "               FROM"
        mvarSQL = mvarSQL & "                 " & parnmBanco & "Sysobjects"
        ' The table name must match Sysobjects.Name as given, while the column name is compared
        ' case-insensitively through upper().
        mvarSQL = mvarSQL & "               WHERE  Name = '" & Replace(parnmtabela, "'", "''") & "') AS Sysobjects"
        mvarSQL = mvarSQL & "     ON Sysobjects.Id = Syscolumns.Id "
        mvarSQL = mvarSQL & " WHERE upper(Syscolumns.name) = upper('" & Replace(parnmCampo, "'", "''") & "')"

        ' The check runs first against glbDataBaseODBC. Only when no row is found there does it
        ' repeat the same query on glbDatabaseEmpresaODBC. The result is True if either connection
        ' returns a row.
        If (Not supCreateRecordset(mvarSQL, 0, Nothing, glbDataBaseODBC,
                                   TipoRecordset.rdSnapshot, glbPlataforma, rssql)) = 0 Then
            funVerificaCampoTabela = Not rssql.EOF
            rssql.Close()
            If funVerificaCampoTabela = False Then
                If (Not supCreateRecordset(mvarSQL, 0, Nothing, glbDatabaseEmpresaODBC,
                                           TipoRecordset.rdSnapshot, glbPlataforma, rssql)) = 0 Then
                    funVerificaCampoTabela = Not rssql.EOF
                    rssql.Close()
                End If
            End If
        End If
    End Function


End Module

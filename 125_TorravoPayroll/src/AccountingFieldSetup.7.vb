' Applies setup changes to the company database. It re-flags the accounting classification fields
' of integration type 2, recreates the stored procedure that inserts one FichaFinanceira row, and
' adds the type-12 SEFIP layout when it is missing. Each routine builds its SQL in the shared
' glbSQL variable, so glbSQL is overwritten at every step and holds nothing useful after a call.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary
Partial Module AccountingFieldSetup

    ''' <summary>
    ''' The order of the three updates matters. The first clears inDados and cdIndicadorContabil for
    ''' every field of classification '8', and the next two set only fields 2, 3 and 14. Running the
    ''' reset later would wipe them. Afterwards, fields 2 and 3 have inDados -1 and indicator 0,
    ''' field 14 has inDados 1 and indicator 900, and all others are 0. A second call gives the same
    ''' result.
    ''' </summary>
    Public Sub AlteraTipoClassificacaoContabilCampo()

        glbSQL = " Update TipoClassificacaoContabilCampo set inDados = 0, cdIndicadorContabil = 0"
        glbSQL = glbSQL & " where cdTipoIntegracao = 2"
        glbSQL = glbSQL & " and cdTipoClassificacao = '8'"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ACTION, glbPlataforma)

        glbSQL = " Update TipoClassificacaoContabilCampo set inDados = -1"
        glbSQL = glbSQL & " where cdTipoIntegracao = 2"
        glbSQL = glbSQL & " and nrCampoObrigatorio in(2,3)"
        glbSQL = glbSQL & " and cdTipoClassificacao = '8'"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ACTION, glbPlataforma)

        glbSQL = " Update TipoClassificacaoContabilCampo set inDados = 1, cdIndicadorContabil = 900"
        glbSQL = glbSQL & " where cdTipoIntegracao = 2"
        glbSQL = glbSQL & " and nrCampoObrigatorio = 14"
        glbSQL = glbSQL & " and cdTipoClassificacao = '8'"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ACTION, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Drops sp_InsereFichaFinanceira if it exists and creates it again, so the server copy always
    ''' matches the text built below.
    ''' </summary>
    Public Sub RefazStoredProcedureIndereFicha()

        Dim strConst As String
        strConst = vbCrLf

        ' Errors are skipped from here on, so a failed drop or create ends without any signal to
        ' the caller.
        On Error Resume Next

        glbSQL = "Select count(*) as numero from sysobjects "

        glbSQL = glbSQL & strConst & " Where category=0 and name ='sp_InsereFichaFinanceira'"

        ' A True result from supCreateRecordset ends the sub before anything is dropped; otherwise
        ' the count is read from glbSnapShot.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SNAPSHOT, glbPlataforma) Then Exit Sub
        If glbSnapShot("Numero").Value > 0 Then
            ' The drop must come first because CREATE PROCEDURE fails when a procedure with that
            ' name already exists.
            glbSQL = "Drop Procedure sp_InsereFichaFinanceira"
            glbDatabaseEmpresaODBC.Execute(glbSQL, 0)
        End If

        ' The parameter list, the column list and the VALUES list each hold twenty entries in the
        ' same order. A new column must be added at matching positions in all three.
        glbSQL = "CREATE PROCEDURE dbo.sp_InsereFichaFinanceira"
        glbSQL = glbSQL & strConst & " @CdMatricula        INT,"
        glbSQL = glbSQL & strConst & " @sqContrato         Smallint,"
        glbSQL = glbSQL & strConst & " @dtCompetencia      Datetime,"
        glbSQL = glbSQL & strConst & " @tpCalculo          Smallint,"
        glbSQL = glbSQL & strConst & " @sqHabilitacao      Smallint,"
        glbSQL = glbSQL & strConst & " @cdVerba            Smallint,"
        glbSQL = glbSQL & strConst & " @inRetificacao      Varchar (1),"
        glbSQL = glbSQL & strConst & " @InHabilitadoMovto  Varchar (1),"
        glbSQL = glbSQL & strConst & " @dtPagamento        DateTime,"
        glbSQL = glbSQL & strConst & " @vlComplemento      Varchar (8),"
        glbSQL = glbSQL & strConst & " @vlBaseCalculo      Float,"
        glbSQL = glbSQL & strConst & " @vlIntegral         Float,"
        glbSQL = glbSQL & strConst & " @vlMensal           Float,"
        glbSQL = glbSQL & strConst & " @vlAuxiliar         Float,"
        glbSQL = glbSQL & strConst & " @qtIntegral         Money,"
        glbSQL = glbSQL & strConst & " @qtMensal           Money,"
        glbSQL = glbSQL & strConst & " @inGerado           Varchar (1),"
        glbSQL = glbSQL & strConst & " @qtHorasIntegral    Float,"
        glbSQL = glbSQL & strConst & " @qtHorasMensal      Float,"
        glbSQL = glbSQL & strConst & " @vlMedia            Float"
        ' Sets SERIALIZABLE isolation ahead of the procedure's single INSERT.
        glbSQL = glbSQL & strConst & " AS SET TRANSACTION ISOLATION LEVEL SERIALIZABLE"
        glbSQL = glbSQL & strConst & " INSERT INTO FichaFinanceira ("
        glbSQL = glbSQL & strConst & " CdMatricula,"
        glbSQL = glbSQL & strConst & " SqContrato,"
        glbSQL = glbSQL & strConst & " dtCompetencia,"
        glbSQL = glbSQL & strConst & " tpCalculo,"
        glbSQL = glbSQL & strConst & " sqHabilitacao,"
        glbSQL = glbSQL & strConst & " CdVerba,"
        glbSQL = glbSQL & strConst & " inRetificacao,"
        glbSQL = glbSQL & strConst & " inHabilitadoMovto,"
        glbSQL = glbSQL & strConst & " dtPagamento,"
        glbSQL = glbSQL & strConst & " vlComplemento,"
        glbSQL = glbSQL & strConst & " vlBaseCalculo,"
        glbSQL = glbSQL & strConst & " vlIntegral,"
        glbSQL = glbSQL & strConst & " vlMensal,"
        glbSQL = glbSQL & strConst & " vlAuxiliar,"
        glbSQL = glbSQL & strConst & " qtIntegral,"
        glbSQL = glbSQL & strConst & " qtMensal,"
        glbSQL = glbSQL & strConst & " InGerado,"
        glbSQL = glbSQL & strConst & " qtHorasIntegral,"
        glbSQL = glbSQL & strConst & " qtHorasMensal,"
        glbSQL = glbSQL & strConst & " vlMedia "
        glbSQL = glbSQL & strConst & " ) VALUES ("
        glbSQL = glbSQL & strConst & " @CdMatricula,"
        glbSQL = glbSQL & strConst & " @SqContrato,"
        glbSQL = glbSQL & strConst & " @dtCompetencia,"
        glbSQL = glbSQL & strConst & " @tpCalculo,"
        glbSQL = glbSQL & strConst & " @sqHabilitacao,"
        glbSQL = glbSQL & strConst & " @CdVerba,"
        glbSQL = glbSQL & strConst & " @inRetificacao,"
        glbSQL = glbSQL & strConst & " @inHabilitadoMovto,"
        glbSQL = glbSQL & strConst & " @dtPagamento,"
        glbSQL = glbSQL & strConst & " @VlComplemento,"
        glbSQL = glbSQL & strConst & " @vlBaseCalculo,"
        glbSQL = glbSQL & strConst & " @vlIntegral,"
        glbSQL = glbSQL & strConst & " @vlMensal,"
        glbSQL = glbSQL & strConst & " @vlAuxiliar,"
        glbSQL = glbSQL & strConst & " @qtIntegral,"
        glbSQL = glbSQL & strConst & " @qtMensal,"
        glbSQL = glbSQL & strConst & " @InGerado,"
        glbSQL = glbSQL & strConst & " @qtHorasIntegral,"
        glbSQL = glbSQL & strConst & " @qtHorasMensal,"
        glbSQL = glbSQL & strConst & " @vlMedia)"

        ' Runs the CREATE directly on the ODBC connection.
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)


    End Sub

    ''' <summary>
    ''' Adds the type-12 SEFIP setup only when SEFIPLayout has no type-12 row, so repeat calls do
    ''' nothing once it exists.
    ''' </summary>
    Public Sub SefipRef12()

        glbSQL = "SELECT * FROM SEFIPLayout WHERE tpRegistro = 12"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SNAPSHOT, glbPlataforma, snpWork) Then
            Exit Sub
        End If

        If snpWork.EOF = True Then

            ' Both updates share one transaction. If either returns False, the work is rolled
            ' back, so the layout and its keys are added together or not at all.
            supBeginTrans()

            If AtualizaSEFIPLayout() = False Then
                supRollback()
                snpWork.Close()
                Exit Sub
            End If

            If AtualizaSEFIPChaves() = False Then
                supRollback()
                snpWork.Close()
                Exit Sub
            End If

            supCommitTrans()

        End If

        ' Closes the recordset on the path where type-12 rows already existed or the transaction
        ' committed.
        snpWork.Close()

    End Sub

End Module

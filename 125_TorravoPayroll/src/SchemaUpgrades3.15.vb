' Upgrades the company database schema step by step, with each routine first asking
' AuditaBaseDados_AuditaDB about a table or column so that a repeated run skips work already done.
' Every statement is built in the shared global glbSQL and then run through supCreateRecordset
' against glbDataBaseEmpresa, so each string must be complete before its call and is overwritten
' by the next step. The Lazer-named tables are replaced by Laser-named ones through a create,
' copy, drop sequence. Other routines widen or add columns, seed a default income-statement model
' with a file stored in the database, and create Homologanet lookup and mapping tables seeded with
' termination reasons.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.Global
Imports GP.modComum

Partial Module SchemaUpgrades3

    ''' <summary>
    ''' Runs five independent blocks, one per table, and each block acts only when the check for its
    ''' new Laser table returns False. Within a block the order is fixed: create the new table, copy
    ''' every row from the old Lazer table, then drop the old one. Dropping before the copy would
    ''' lose the data. The outcomes of the calls are not acted on, so the copy and the drop still
    ''' run after a CREATE that reports failure.
    ''' </summary>
    Private Sub AtualizaLaser()

        'Create table ComprovanteLaserInstalacao
        If Not AuditaBaseDados_AuditaDB("GP", "ComprovanteLaserInstalacao", " ", " ", 0) Then
            glbSQL = "CREATE TABLE ComprovanteLaserInstalacao ("
            glbSQL = glbSQL & "cdFormatacao SMALLINT,"
            glbSQL = glbSQL & "cdTabela SMALLINT,"
            glbSQL = glbSQL & "nmArquivo varchar (150), "
            glbSQL = glbSQL & "nrOrdem1 SMALLINT,"
            glbSQL = glbSQL & "nrOrdem2 SMALLINT,"
            glbSQL = glbSQL & "cdIndicador1 SMALLINT"
            glbSQL = glbSQL & ")"
            ' The result is ignored; the empty If only discards it.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
            End If

            ' SELECT * copies by column position, so the CREATE above must keep the same column
            ' count and order as the old ComprovanteLazerInstalacao table.
            glbSQL = "INSERT INTO ComprovanteLaserInstalacao SELECT * FROM  ComprovanteLazerInstalacao"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
            End If

            ' Runs only after the copy, so the old rows already sit in the new table when the
            ' source disappears.
            glbSQL = "DROP TABLE ComprovanteLazerInstalacao"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
            End If

        End If

        'Create table ComprovanteLaserCampos
        If Not AuditaBaseDados_AuditaDB("GP", "ComprovanteLaserCampos", " ", " ", 0) Then
            ' Same column layout as ComprovanteLaserCamposDestino and ComprovanteLaserOrigem,
            ' apart from the VARCHAR widths of nmCampo and dsCampo.
            glbSQL = "CREATE TABLE ComprovanteLaserCampos ("
            glbSQL = glbSQL & "cdFormatacao SMALLINT,"
            glbSQL = glbSQL & "cdTabela SMALLINT,"
            glbSQL = glbSQL & "cdCampo SMALLINT,"
            glbSQL = glbSQL & "nmCampo VARCHAR (60),"
            glbSQL = glbSQL & "dsCampo VARCHAR (60),"
            glbSQL = glbSQL & "nrColuna SMALLINT,"
            glbSQL = glbSQL & "nrLargura SMALLINT,"
            glbSQL = glbSQL & "TpCampo SMALLINT,"
            glbSQL = glbSQL & "nrCampoIntegracao SMALLINT,"
            glbSQL = glbSQL & "dsConteudo VARCHAR (100),"
            glbSQL = glbSQL & "dsConteudoInformado VARCHAR (100),"
            glbSQL = glbSQL & "dsMascara VARCHAR (60),"
            glbSQL = glbSQL & "sqClassificacao SMALLINT"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
            End If

            ' The positional copy needs every old ComprovanteLazerCampos column to line up with
            ' the thirteen columns declared above.
            glbSQL = "INSERT INTO ComprovanteLaserCampos SELECT * FROM  ComprovanteLazerCampos"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
            End If

            glbSQL = "DROP TABLE ComprovanteLazerCampos"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
            End If

        End If

        'Create table ComprovanteLaserCamposDestino
        If Not AuditaBaseDados_AuditaDB("GP", "ComprovanteLaserCamposDestino", " ", " ", 0) Then
            glbSQL = "CREATE TABLE ComprovanteLaserCamposDestino ("
            glbSQL = glbSQL & "cdFormatacao SMALLINT,"
            glbSQL = glbSQL & "cdTabela SMALLINT,"
            glbSQL = glbSQL & "cdCampo SMALLINT,"
            ' Here nmCampo and dsCampo are VARCHAR(100), compared with 60 in
            ' ComprovanteLaserCampos, so copied values from the old table keep fitting.
            glbSQL = glbSQL & "nmCampo VARCHAR (100),"
            glbSQL = glbSQL & "dsCampo VARCHAR (100),"
            glbSQL = glbSQL & "nrColuna SMALLINT,"
            glbSQL = glbSQL & "nrLargura SMALLINT,"
            glbSQL = glbSQL & "TpCampo SMALLINT,"
            glbSQL = glbSQL & "nrCampoIntegracao SMALLINT,"
            glbSQL = glbSQL & "dsConteudo VARCHAR (100),"
            glbSQL = glbSQL & "dsConteudoInformado VARCHAR (100),"
            glbSQL = glbSQL & "dsMascara VARCHAR (60),"
            glbSQL = glbSQL & "sqClassificacao SMALLINT"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO ComprovanteLaserCamposDestino SELECT * FROM  ComprovanteLazerCamposDestino"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
            End If

            glbSQL = "DROP TABLE ComprovanteLazerCamposDestino"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
            End If

        End If

        'Create table ComprovanteLaserFormato
        If Not AuditaBaseDados_AuditaDB("GP", "ComprovanteLaserFormato", " ", " ", 0) Then

            ' Eleven columns. The INSERT ... SELECT * below depends on ComprovanteLazerFormato
            ' having the same eleven columns in this order.
            glbSQL = "CREATE TABLE ComprovanteLaserFormato ("
            glbSQL = glbSQL & "cdFormatacao smallint, "
            glbSQL = glbSQL & "cdTabela smallint, "
            glbSQL = glbSQL & "dsFormatacao varchar (60), "
            glbSQL = glbSQL & "nmArquivo varchar (150), "
            glbSQL = glbSQL & "nmArquivoDestino varchar (150), "
            glbSQL = glbSQL & "tpFormatacao smallint, "
            glbSQL = glbSQL & "dsSeparadorCampo varchar (3), "
            glbSQL = glbSQL & "inConsideraCabecalho smallint, "
            glbSQL = glbSQL & "dsFormatoData varchar (20), "
            glbSQL = glbSQL & "inAnoQuatroDigitos smallint, "
            glbSQL = glbSQL & "dsDelimitadorData varchar (20)"
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
            End If

            ' Copies the old format rows before the old table is dropped two steps later.
            glbSQL = "INSERT INTO ComprovanteLaserFormato SELECT * FROM  ComprovanteLazerFormato"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
            End If

            glbSQL = "DROP TABLE ComprovanteLazerFormato"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
            End If

        End If

        'Create table ComprovanteLaserOrigem
        If Not AuditaBaseDados_AuditaDB("GP", "ComprovanteLaserOrigem", " ", " ", 0) Then
            ' In this table nmCampo stays at 60 while dsCampo is 100.
            glbSQL = "CREATE TABLE ComprovanteLaserOrigem ("
            glbSQL = glbSQL & "cdFormatacao SMALLINT,"
            glbSQL = glbSQL & "cdTabela SMALLINT,"
            glbSQL = glbSQL & "cdCampo SMALLINT,"
            glbSQL = glbSQL & "nmCampo VARCHAR (60),"
            glbSQL = glbSQL & "dsCampo VARCHAR (100),"
            glbSQL = glbSQL & "nrColuna SMALLINT,"
            glbSQL = glbSQL & "nrLargura SMALLINT,"
            glbSQL = glbSQL & "TpCampo SMALLINT,"
            glbSQL = glbSQL & "nrCampoIntegracao SMALLINT,"
            glbSQL = glbSQL & "dsConteudo VARCHAR (100),"
            glbSQL = glbSQL & "dsConteudoInformado VARCHAR (100),"
            glbSQL = glbSQL & "dsMascara VARCHAR (60),"
            glbSQL = glbSQL & "sqClassificacao SMALLINT"
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
            End If

            ' As in the other blocks, a mismatch in column count between old and new table makes
            ' this copy fail, but the DROP that follows still runs.
            glbSQL = "INSERT INTO ComprovanteLaserOrigem SELECT * FROM  ComprovanteLazerOrigem"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
            End If

            glbSQL = "DROP TABLE ComprovanteLazerOrigem"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
            End If

        End If

    End Sub

    ''' <summary>
    ''' Unlike the other checks here, this one acts when AuditaBaseDados_AuditaDB returns True for
    ''' column sqCalculo with the "I" argument.
    ''' </summary>
    Public Sub AlterVerbaSqCalculoColumn()

        'Trocar o tamanho do campo sqCalculo da tabela de verbas de SMALLINT para INT
        If AuditaBaseDados_AuditaDB("GP", "Verba", "sqCalculo", "I", 0) Then
            ' ALTER COLUMN keeps existing values; SMALLINT values fit in INTEGER without change.
            glbSQL = "ALTER TABLE Verba ALTER COLUMN sqCalculo INTEGER"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
            End If

        End If

    End Sub

    ''' <summary>
    ''' Adds the eSocial category column to VINCULOEMPREGATICIO only if the check reports it
    ''' missing, then fills it once from CategoriaTrabalhador.
    ''' </summary>
    Public Sub AlteraVinculoAddCategoriaESocial()

        If Not AuditaBaseDados_AuditaDB("GP", "VINCULOEMPREGATICIO", "cdCategoriaTrabalhador_eSocial", "", 0) Then

            glbSQL = "ALTER TABLE VINCULOEMPREGATICIO ADD cdCategoriaTrabalhador_eSocial INT"
            ' The UPDATE runs only when this ALTER call returns True: Not True gives False, which
            ' compares equal to 0, while Not False gives True (-1), which does not.
            If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma)) = 0 Then

                ' Correlated lookup: each row takes the eSocial category of the
                ' CategoriaTrabalhador row whose CdCategoria equals its own
                ' cdCategoriaTrabalhador. COALESCE turns "no matching category" into 0. For
                ' example, a row with category 7 and no category 7 in CategoriaTrabalhador gets 0.
                ' The subquery must return at most one row per category.
                glbSQL = "UPDATE VINCULOEMPREGATICIO SET cdCategoriaTrabalhador_eSocial = COALESCE((SELECT cdCategoriaTrabalhador_eSocial FROM CategoriaTrabalhador CT WHERE CT.CdCategoria = cdCategoriaTrabalhador),0)"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
                End If

            End If

        End If

    End Sub


    ''' <summary>
    ''' Seeds one income-statement model row for the fixed year and name when none exists, then
    ''' loads a file extracted from resource "CR2015_V1" into that row's
    ''' MD_MODELO_COMPROVANTERENDIMENTOS field.
    ''' </summary>
    Private Sub zzzPortalServidor_ModelosComprovanteRendimentosPadrao()

        Dim glbrstPortalServidor As DAORecordset

        Dim lsTemp As String = ""

        ' Any runtime error jumps to the label below, which calls supRollback and releases the
        ' recordset.
        On Error GoTo Erro_zzzPortal_ModelosComprovRend

        ' The existence check matches both year and model name, so the insert below happens at
        ' most once while this row remains.
        glbSQL = "SELECT TOP 1 DS_MODELO_COMPROVANTERENDIMENTOS FROM COMPROVANTERENDIMENTOS_MODELOS "
        glbSQL = glbSQL & " Where NR_ANO_COMPROVANTERENDIMENTOS = 2015 And DS_MODELO_COMPROVANTERENDIMENTOS = '" & "CRMODELOPADRAO_V1" & "'"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorDinamico, glbPlataforma, glbrstPortalServidor) Then
            Exit Sub
        End If

        ' EOF means no model row exists yet; otherwise the sub goes straight to the cleanup at the
        ' label.
        If glbrstPortalServidor.EOF Then

            glbSQL = "INSERT INTO COMPROVANTERENDIMENTOS_MODELOS (NR_ANO_COMPROVANTERENDIMENTOS, DS_MODELO_COMPROVANTERENDIMENTOS) "
            glbSQL = glbSQL & "VALUES (2015, '" & "CRMODELOPADRAO_V1" & "')"

            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
                ' A failed insert skips the file load and goes directly to the rollback cleanup.
                GoTo Erro_zzzPortal_ModelosComprovRend
            End If

            lsTemp = DiretorioTemp()

            ' Reads back the row whose ID is the table-wide maximum, and only if that row also
            ' carries the fixed year. Right after the insert this is the new row, unless another
            ' row was added after it.
            glbSQL = "SELECT DS_MODELO_COMPROVANTERENDIMENTOS, MD_MODELO_COMPROVANTERENDIMENTOS FROM COMPROVANTERENDIMENTOS_MODELOS WHERE (ID = (SELECT MAX(PCR2.ID) FROM COMPROVANTERENDIMENTOS_MODELOS PCR2)) AND NR_ANO_COMPROVANTERENDIMENTOS = 2015"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorDinamico, glbPlataforma, glbrstPortalServidor) Then
                Exit Sub
            End If

            If Not glbrstPortalServidor.EOF Then
                ' lsTemp now holds the model name read from the row; the temp-directory value
                ' assigned above is replaced.
                lsTemp = glbrstPortalServidor!DS_MODELO_COMPROVANTERENDIMENTOS.Value

                ' lsTemp and the resource name go to ExtrairArquivoRes. The blob is written only
                ' when that call returns True.
                If ExtrairArquivoRes(lsTemp, "CR2015_V1") Then

                    ' If no file is found at lsTemp, the sub leaves without editing the row.
                    If VB6Methods.Dir6(lsTemp, FileAttribute.Normal) = "" Then
                        Exit Sub
                    End If

                    ' Edit must come before supGravaArquivoBanco writes into the field, and
                    ' Update(1, False) stores the change.
                    glbrstPortalServidor.Edit()

                    supGravaArquivoBanco(lsTemp, glbrstPortalServidor!MD_MODELO_COMPROVANTERENDIMENTOS)
                    glbrstPortalServidor.Update(1, False)
                    ' From here on, errors are ignored for the rest of the sub, so a failed delete
                    ' of the temporary file does not stop the close or the cleanup.
                    On Error Resume Next
                    Kill(lsTemp)
                End If

            End If
            glbrstPortalServidor.Close()
        End If

' Reached both by GoTo and by falling through, so supRollback and the reset below run on every
' path that gets past the early Exit Sub calls.
Erro_zzzPortal_ModelosComprovRend:

        supRollback()

        ' Despite the glb prefix, this is the local recordset declared at the top of the sub.
        glbrstPortalServidor = Nothing

    End Sub

    ''' <summary>
    ''' Creates the Homologanet termination-reason table with its primary key when it is missing,
    ''' then seeds twelve reason codes only if the table has no rows.
    ''' </summary>
    Private Sub VI_AtualizaMotivosDesligamentoHomologanet()
        Dim glbrstLaser As DAORecordset
        ' Table creation and the seeding below are gated separately, so an existing but empty
        ' table still gets seeded.
        If Not AuditaBaseDados_AuditaDB("GP", "MotivoDesligamentoHomologanet", " ", " ", 0) Then


            glbSQL = "CREATE TABLE MotivoDesligamentoHomologanet ("
            glbSQL = glbSQL & "cdMotivoDesligamento  VARCHAR(3) NOT NULL,"
            glbSQL = glbSQL & "dscMotivoDesligamento VARCHAR(150))"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
            End If

            ' WITH NOCHECK skips validating existing rows; the table was just created, so it has
            ' none. The clustered key on cdMotivoDesligamento makes a second insert of the same
            ' code fail.
            glbSQL = "ALTER TABLE MotivoDesligamentoHomologanet WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_MotivoDesligamentoHomologanet PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdMotivoDesligamento)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
            End If

        End If

        ' A single row is enough to prove the table is not empty, and a forward-only cursor is
        ' sufficient for that.
        glbSQL = "SELECT TOP 1 DscMotivoDesligamento FROM MotivoDesligamentoHomologanet"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForward, glbPlataforma, glbrstLaser) Then
            Exit Sub
        End If

        ' Because this emptiness check gates the whole block, a run that stops partway leaves the
        ' remaining codes unseeded on later runs.
        If glbrstLaser.EOF Then

            glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
            glbSQL = glbSQL & " values ('SJ2','Despedida sem justa causa, pelo empregador')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
                ' A failed insert jumps to Erro, skipping the remaining inserts and the Close of
                ' glbrstLaser.
                GoTo Erro
            End If

            glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
            glbSQL = glbSQL & " values ('JC2','Despedida por justa causa, pelo empregador')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
                GoTo Erro
            End If

            glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
            glbSQL = glbSQL & " values ('RA2','Rescisão antecipada, pelo empregador, do contrato de trabalho por prazo determinado')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
                GoTo Erro
            End If

            glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
            glbSQL = glbSQL & " values ('FE2','Rescisão do Contrato de trabalho por falecimento do empregador individual sem continuidade da atividade da empresa')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
                GoTo Erro
            End If

            glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
            glbSQL = glbSQL & " values ('FE1','Rescisão do Contrato de trabalho por falecimento do empregador individual por opção do empregado')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
                GoTo Erro
            End If

            glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
            glbSQL = glbSQL & " values ('RA1','Rescisão antecipada, pelo empregado, do contrato de trabalho por prazo determinado')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
                GoTo Erro
            End If

            glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
            glbSQL = glbSQL & " values ('SJ1','Rescisão contratual a pedido do empregado')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
                GoTo Erro
            End If

            glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
            glbSQL = glbSQL & " values ('FT1','Rescisão do contrato de trabalho por falecimento do empregado')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
                GoTo Erro
            End If

            glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
            glbSQL = glbSQL & " values ('PD0','Extinção normal do contrato de trabalho por prazo determinado')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
                GoTo Erro
            End If

            glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
            glbSQL = glbSQL & " values ('Rl2','Rescisão indireta')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
                GoTo Erro
            End If

            glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
            glbSQL = glbSQL & " values ('CR0','Rescisão por culpa recíproca')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
                GoTo Erro
            End If

            glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
            glbSQL = glbSQL & " values ('FM0','Rescisão por força maior')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
                GoTo Erro
            End If

        End If
        glbrstLaser.Close()
' Target of every failed insert; the sub simply ends here.
Erro:
    End Sub
    ''' <summary>
    ''' Creates the mapping table that pairs an internal termination code (SMALLINT) with a
    ''' three-character Homologanet reason code, matching the VARCHAR(3) key of
    ''' MotivoDesligamentoHomologanet.
    ''' </summary>
    Private Sub VI_AtualizaDeParaDesligamentoHomologanet()
        If Not AuditaBaseDados_AuditaDB("GP", "DeParaDesligamentoHomologanet", " ", " ", 0) Then


            glbSQL = "CREATE TABLE DeParaDesligamentoHomologanet  ("
            glbSQL = glbSQL & "CdDesligamento  SMALLINT NOT NULL,"
            glbSQL = glbSQL & "CdMotivoDesligamento VARCHAR(3) NOT NULL)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
            End If

            glbSQL = "ALTER TABLE DeParaDesligamentoHomologanet WITH NOCHECK ADD"
            ' The key spans both columns, so one CdDesligamento can map to several reason codes,
            ' but the same pair cannot be stored twice.
            glbSQL = glbSQL & " CONSTRAINT PK_DEPARADesligHomologanet PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(CdDesligamento,cdMotivoDesligamento)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
            End If

        End If
    End Sub

    ''' <summary>
    ''' Creates the table that pairs a six-character Homologanet earnings code with an internal
    ''' CdVerba, only when the check reports it missing.
    ''' </summary>
    Private Sub VI_AtualizaDeParaVerbasHomologanet()
        If Not AuditaBaseDados_AuditaDB("GP", "DeParaVerbasHomologanet", " ", " ", 0) Then


            glbSQL = "CREATE TABLE DeParaVerbasHomologanet  ("
            glbSQL = glbSQL & "CdVerbaHomologanet  VARCHAR(6) NOT NULL,"
            glbSQL = glbSQL & "CdVerba SMALLINT NOT NULL)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
            End If

            glbSQL = "ALTER TABLE DeParaVerbasHomologanet  WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_DeParaVerbasHomologanet PRIMARY KEY CLUSTERED"
            ' A composite key: a Homologanet code may link to several CdVerba values and the
            ' reverse, but each pair appears only once.
            glbSQL = glbSQL & "(CdVerbaHomologanet,CdVerba)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCursorChaveEstatico, glbPlataforma) Then
            End If

        End If
    End Sub

End Module

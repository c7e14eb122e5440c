' Prepares and fills the payroll work tables used for the accounting movement of one exercise
' month. It adds columns and an index to the table named by locTabelaWorkFicha, creates the
' movement and provision tables, and rewrites work rows with an expense type or a creditor code.
' Every statement is concatenated into the shared glbSQL and run through supCreateRecordset, and
' query rows are walked through the shared glbSnapShot. CarregaTipoRegistro45 and
' CarregaCredorBeneficiario rely on columns that CriaCamposFichaWork adds, such as cdLocalContabil
' and CampoNivel15.
Imports System.Drawing.Printing
Imports GARMETIX.eSocial.Model
Imports SULibrary

Imports GP.Calculo
Imports GP.Dominio

Partial Public Class clsMovimentoContabil



    ''' <summary>
    ''' Splits the rows with expense type 45 for the current year, month and accounting organogram
    ''' into type 5 or type 4, depending on whether the lotação prefix matches the row's managing
    ''' unit.
    ''' </summary>
    Private Sub CarregaTipoRegistro45()

        Dim locTipoDespesa As String = ""

        ' The join on cdLocalContabil ties each work row to its lotação, and DISTINCT leaves one
        ' row per matrícula, contract, verba, managing unit and four-character lotação prefix.
        glbSQL = "Select distinct cdMatricula,sqContrato,cdVerba,cdUnidadeGestora,substring(cdLotacao,1,4) as cdLotacao " &
                 "from " & locTabelaWorkFicha & ", ICLotacaoOrganograma"
        glbSQL = glbSQL & " where cdTipoDespesa = 45"
        glbSQL = glbSQL & " and nrAnoExercicio = " & locAnoExercicio
        glbSQL = glbSQL & " and nrMesExercicio = " & locMesExercicio
        glbSQL = glbSQL & " and cdOrganograma = " & locContainerICTipo.FieldByName("cdOrganogramaContabil").Value
        glbSQL = glbSQL & " and " & locTabelaWorkFicha & ".cdLocalContabil = ICLotacaoOrganograma.cdLocalContabil"


        ' If the query fails, nothing is reclassified and the rows keep type 45.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura,
                glbPlataforma) Then
            Exit Sub
        End If

        Do While Not glbSnapShot.EOF

            ' Compares the lotação prefix as a number. For example, prefix "0123" gives Val 123,
            ' so a managing unit of 123 selects type 5 and any other unit selects type 4. A prefix
            ' that comes back empty gives Val 0.
            If Val(Mid(TrataNulo(glbSnapShot("cdLotacao").Value, ""), 1, 4)) = glbSnapShot("cdUnidadeGestora").Value Then
                locTipoDespesa = "5"
            Else
                locTipoDespesa = "4"
            End If

            ' The update does not filter on cdTipoDespesa or lotação, so it rewrites every work
            ' row of that matrícula, contract and verba. When a pair appears under several
            ' lotações, the last row read sets the type.
            glbSQL = "Update " & locTabelaWorkFicha
            glbSQL = glbSQL & " set cdTipoDespesa = " & locTipoDespesa
            glbSQL = glbSQL & " where cdMatricula = " & glbSnapShot("cdMatricula").Value
            glbSQL = glbSQL & " and sqContrato = " & glbSnapShot("Sqcontrato").Value
            glbSQL = glbSQL & " and cdVerba = " & glbSnapShot("cdverba").Value
            ' A failed update ends the routine, and the rows after it stay at type 45.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura_Escrita,
                    glbPlataforma) Then
                Exit Sub
            End If
            glbSnapShot.MoveNext()

        Loop
        glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Runs the CREATE TABLE only when AuditaBaseDados returns False for the given name. Otherwise
    ''' the existing table is left as it is, with its current columns.
    ''' </summary>
    Private Sub CriaTabelaTempMovimento(PTabela As Object)

        If Not AuditaBaseDados("GP", PTabela, "", "", 0) Then

            ' PTabela is concatenated straight into the statement, so it must be a valid table
            ' name.
            glbSQL = "CREATE TABLE " & PTabela & " ("
            glbSQL = glbSQL & " [dtLancamento] [datetime] NULL ,"
            glbSQL = glbSQL & " [tpCalculo] [smallint] NULL ,"
            glbSQL = glbSQL & " [sqHabilitacao] [smallint] NULL ,"
            glbSQL = glbSQL & " [cdLocalContabil] [smallint] NULL ,"
            glbSQL = glbSQL & " [cdVerba] [smallint] NULL ,"
            glbSQL = glbSQL & " [cdVerbaRetencao] [smallint] NULL ,"
            glbSQL = glbSQL & " [cdTipoDespesa] [varchar] (50) NULL ,"
            glbSQL = glbSQL & " [dsDespesaLotacao] [varchar] (50) NULL ,"
            glbSQL = glbSQL & " [dsConta] [varchar] (200) NULL,"
            glbSQL = glbSQL & " [cdCategoriaEconomica] [varchar] (100) NULL,"
            glbSQL = glbSQL & " [cdCategoriaRetencao] [varchar] (100) NULL,"
            ' The three one-character flags, together with the free-text codes above them, are
            ' stored as varchar. The numeric keys are smallint, and the amount is float.
            glbSQL = glbSQL & " [idLancamento] [varchar] (1) NULL ,"
            glbSQL = glbSQL & " [tpNatureza] [varchar] (1) NULL ,"
            glbSQL = glbSQL & " [inRetificacao] [varchar] (1)  NULL ,"
            glbSQL = glbSQL & " [cdLotacao] [varchar] (100) NULL,"
            glbSQL = glbSQL & " [cdTipoDespesaRetencao] [smallint] NULL, "
            glbSQL = glbSQL & " [inDeduzirRetificacao] [smallint] NULL,"
            glbSQL = glbSQL & " [vlLotacao] [float] NULL) "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura_Escrita,
                glbPlataforma) Then Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' Extends the work table with the columns and the index that the later accounting steps need.
    ''' </summary>
    Private Sub CriaCamposFichaWork()

        Dim locErroDB As Boolean

        ' Each ALTER overwrites locErroDB and its result is never checked, so a column that cannot
        ' be added does not stop the routine.
        glbSQL = "ALTER TABLE " & locTabelaWorkFicha & " ADD cdCategoriaRetencao varchar(100)"
        locErroDB = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura_Escrita,
            glbPlataforma)

        glbSQL = "ALTER TABLE " & locTabelaWorkFicha & " ADD cdLocalContabil SMALLINT NULL"
        locErroDB = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura_Escrita,
            glbPlataforma)

        glbSQL = "ALTER TABLE " & locTabelaWorkFicha & " ADD cdLocalContabilDespesa SMALLINT NULL"
        locErroDB = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura_Escrita,
            glbPlataforma)

        ' nrSequenciaIndicador is added only when locCdIndicadorContabil has elements past index
        ' 0.
        If VBLibrary.VB6ArrayMethods.UBound6(locCdIndicadorContabil, 1) > 0 Then
            glbSQL = "ALTER TABLE " & locTabelaWorkFicha & " ADD nrSequenciaIndicador  SMALLINT NULL"
            locErroDB = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura_Escrita,
            glbPlataforma)
        End If

        glbSQL = "ALTER TABLE " & locTabelaWorkFicha & " ADD cdVerbaRetencao SMALLINT"
        locErroDB = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura_Escrita,
            glbPlataforma)

        glbSQL = "ALTER TABLE " & locTabelaWorkFicha & " ADD cdTipoDespesaRetencao SMALLINT NULL"
        locErroDB = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura_Escrita,
            glbPlataforma)

        ' Reads the launch-structure levels of integration type 1 for the period. Each level
        ' becomes a column named CampoNivel plus its level number.
        glbSQL = "Select tpCampo, cdNivelEstruturaLancamento, vlTamanhoCampo from ICESTRUTURALANCAMENTO"
        glbSQL = glbSQL & " where cdTipoIntegracao = 1 "
        glbSQL = glbSQL & " and nrAnoExercicio =" & locAnoExercicio
        glbSQL = glbSQL & " and nrMesExercicio =" & locMesExercicio

        locErroDB = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura,
            glbPlataforma)

        ' This is the only result that is tested. If the query fails, the routine ends here, and
        ' the later columns and the index are never created.
        If locErroDB Then
            Exit Sub
        Else
            Do While Not glbSnapShot.EOF
                ' Type "A" gives a text column sized by vlTamanhoCampo, and any other type gives
                ' DOUBLE. For example, level 15 with type "A" and size 20 gives "CampoNivel15
                ' TEXT(20)".
                If glbSnapShot("tpCampo").Value = "A" Then
                    glbSQL = "ALTER TABLE " & locTabelaWorkFicha & " ADD CampoNivel" &
                             glbSnapShot("cdNivelEstruturaLancamento").Value & " TEXT(" & glbSnapShot("vlTamanhoCampo").Value &
                             ")"
                Else
                    glbSQL = "ALTER TABLE " & locTabelaWorkFicha & " ADD CampoNivel" &
                             glbSnapShot("cdNivelEstruturaLancamento").Value & " DOUBLE"
                End If
                locErroDB = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura_Escrita,
                glbPlataforma)
                glbSnapShot.MoveNext()
            Loop
        End If

        glbSnapShot.Close()

        glbSQL = "ALTER TABLE " & locTabelaWorkFicha & " ADD cdLocalContabilTemp SMALLINT NULL"
        locErroDB = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura_Escrita,
            glbPlataforma)

        glbSQL = "ALTER TABLE " & locTabelaWorkFicha & " ADD cdMatriculaRetencao INT NULL"
        locErroDB = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura_Escrita,
            glbPlataforma)

        glbSQL = "ALTER TABLE " & locTabelaWorkFicha & " ADD sqContratoRetencao SMALLINT NULL"
        locErroDB = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura_Escrita,
            glbPlataforma)

        glbSQL = "ALTER TABLE " & locTabelaWorkFicha & " ADD cdReferenciaFuncionario  SMALLINT NULL"
        locErroDB = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura_Escrita,
            glbPlataforma)

        'Utilizado por ocasiao do ajuste de soma minima.
        glbSQL = "Create Index IDX1   on " & locTabelaWorkFicha & "( " & " cdVerba , cdLocalContabil , " &
                 "cdTipoDespesa, "
        ' With inReferencia "V" the index uses cdVinculoEmpregaticio. Otherwise it uses
        ' nrSequenciaIndicador, which exists only when the indicator array check above added it.
        If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
            glbSQL = glbSQL & " cdVinculoEmpregaticio,"
        Else
            glbSQL = glbSQL & " nrSequenciaIndicador,"
        End If
        glbSQL = glbSQL & " cdCategoriaEconomica)"

        locErroDB = Not supCreateRecordset(glbSQL, TipoRecordset.Permite_Alteracao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
            TipoRecordset.Leitura_Escrita, glbPlataforma)

        ' Runs through supExecutaSQL with Permite_Inconsistencia rather than supCreateRecordset.
        glbSQL = "ALTER TABLE " & locTabelaWorkFicha & " ALTER column INPENSAOJUDICIAL SMALLINT NULL"
        supExecutaSQL(glbSQL, TipoRecordset.Permite_Inconsistencia, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Creates the provision work table and then fills it through GravaProvisao.
    ''' </summary>
    Private Sub CriaTabelaWorkProvisao(dadosSelecaoFuncionario As Seleciona)

        'Criando uma tabela temporaria
        glbSQL = " select * into " & locTabelaFichaWorkProvisao
        glbSQL = glbSQL & " from FichaFinanceira WITH(NOLOCK) "
        glbSQL = glbSQL & " where cdMatricula = -1"

        ' If the table cannot be created, for example because SELECT INTO finds a table with that
        ' name already there, GravaProvisao is not called.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura_Escrita, glbPlataforma) Then Exit Sub

        GravaProvisao(dadosSelecaoFuncionario)

    End Sub


    ''' <summary>
    ''' Writes each beneficiary's creditor into CampoNivel15 of the work rows whose verba is an
    ''' incidence verba of that beneficiary's own verbas. It also collects those verbas in
    ''' loccdVerbasLotacao.
    ''' </summary>
    Private Sub CarregaCredorBeneficiario()

        Dim locListaVerbas As String = ""
        Dim locCont As Short
        Dim locArrVerba(0) As String
        Dim locAchou As Boolean
        locListaVerbas = ""

        ' First pass: finds the beneficiaries who have work rows and whose main verba takes part
        ' in an incidence linked to an event of the period.
        glbSQL = "Select cdVerba, cdVerbaFerias, cdVerba13Slr, cdcredor, cdMatricula, sqContrato from Beneficiario"
        glbSQL += " where exists(Select * from " & locTabelaWorkFicha
        glbSQL += " where " & locTabelaWorkFicha & ".cdMatricula = Beneficiario.cdMatricula"
        glbSQL += " and " & locTabelaWorkFicha & ".sqContrato = Beneficiario.sqContrato)"
        glbSQL += " and cdVerba in (Select VerbaIncidencia.cdVerba from VerbaIncidencia, ICEvento, IncidenciaCalculo"
        glbSQL += " where (VerbaIncidencia.cdVerba = Beneficiario.cdVerba "
        glbSQL += "   or VerbaIncidencia.cdVerba = Beneficiario.cdVerbaFerias "
        glbSQL += "   or VerbaIncidencia.cdVerba = Beneficiario.cdVerba13Slr) "
        glbSQL += " and IncidenciaCalculo.cdIncidencia = VerbaIncidencia.cdIncidencia"
        glbSQL += " and ICEvento.cdEvento = IncidenciaCalculo.cdVerba"
        glbSQL += " and ICEvento.nrAnoExercicio =" & locAnoExercicio
        glbSQL += " and ICEvento.nrMesExercicio =" & locMesExercicio & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura,
            glbPlataforma) Then
            Exit Sub
        End If

        ' The leading "0," keeps the IN list below non-empty even when no beneficiary is found.
        locListaVerbas = "0,"
        'carrega as verbas dos beneficiarios que estao na work
        Do While Not glbSnapShot.EOF
            ' Appends the main, vacation and 13th-salary verbas of each beneficiary. Two
            ' beneficiaries give, for example, "0,10,11,12,20,21,22,".
            locListaVerbas = locListaVerbas & glbSnapShot("cdverba").Value & "," & glbSnapShot("cdVerbaFerias").Value &
                             "," &
                             glbSnapShot("cdVerba13Slr").Value & ","
            glbSnapShot.MoveNext()
        Loop

        ' After the loop, EOF is true, so the second query always runs once the first one
        ' succeeds.
        If glbSnapShot.EOF Then

            glbSnapShot.Close()

            'carrega as verbas de lotacao devido ao rateio
            glbSQL = vbNewLine
            ' Second pass: keeps only incidences added with "+" and maps each beneficiary verba to
            ' the calculated verba of IncidenciaCalculo. It then keeps the work rows carrying that
            ' verba whose beneficiary has a creditor above zero.
            glbSQL = glbSQL & "Select distinct " & vbNewLine &
                     "Beneficiario.cdMatricula, " & vbNewLine &
                     "Beneficiario.sqContrato, " & vbNewLine &
                     "IncidenciaCalculo.cdVerba,cdCredor from Beneficiario" & vbNewLine &
                     "INNER JOIN VerbaIncidencia " & vbNewLine &
                     "        ON VerbaIncidencia.cdVerba in ({0}) " & vbNewLine &
                     "       AND VerbaIncidencia.inOperacao = '+' " & vbNewLine &
                     "       AND (VerbaIncidencia.cdVerba = Beneficiario.cdVerba " & vbNewLine &
                     "        OR VerbaIncidencia.cdVerba = Beneficiario.cdVerbaFerias " & vbNewLine &
                     "        OR VerbaIncidencia.cdVerba = Beneficiario.cdVerba13Slr) " & vbNewLine &
                     "INNER JOIN IncidenciaCalculo " & vbNewLine &
                     "        ON IncidenciaCalculo.cdIncidencia = VerbaIncidencia.cdIncidencia " & vbNewLine &
                     "INNER JOIN {1}" & vbNewLine &
                     "        ON {2}.cdMatricula = Beneficiario.cdMatricula" & vbNewLine &
                     "       AND {3} .sqContrato = Beneficiario.sqContrato" & vbNewLine &
                     "       AND {4}.cdVerba = IncidenciaCalculo.cdVerba" & vbNewLine &
                     "WHERE cdCredor > 0"

            ' The numbered placeholders are filled by String.Format, and Mid drops the trailing
            ' comma. For example, "0,10,11,12," becomes "0,10,11,12", and "0," alone becomes "0".
            glbSQL = String.Format(glbSQL, Mid(locListaVerbas, 1, VBLibrary.VB6Methods.Len6(locListaVerbas) - 1), locTabelaWorkFicha, locTabelaWorkFicha, locTabelaWorkFicha, locTabelaWorkFicha)

            ' If this query fails, the routine ends before loccdVerbasLotacao is reset, so it
            ' keeps whatever value it had before.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura,
        glbPlataforma) Then
                Exit Sub
            End If
        End If
        ' loccdVerbasLotacao gathers each distinct calculated verba once and keeps a trailing
        ' comma. For example, rows with verbas 501, 501 and 502 give "0,501,502,".
        loccdVerbasLotacao = "0,"
        Do While Not glbSnapShot.EOF
            locAchou = False
            ' locArrVerba(0) is never filled, so the search starts at 1. Each new verba grows the
            ' array by one slot.
            For locCont = 1 To VBLibrary.VB6ArrayMethods.UBound6(locArrVerba, 1)
                If locArrVerba(locCont) = glbSnapShot("cdverba").Value Then
                    locAchou = True
                End If
            Next
            If Not locAchou Then
                loccdVerbasLotacao &= glbSnapShot("cdverba").Value & ","
                ReDim Preserve locArrVerba(VBLibrary.VB6ArrayMethods.UBound6(locArrVerba, 1) + 1)
                locArrVerba(VBLibrary.VB6ArrayMethods.UBound6(locArrVerba, 1)) = glbSnapShot("cdverba").Value
            End If
            glbSQL = "Update " & locTabelaWorkFicha
            glbSQL += " SET "
            ' cdCredor is above zero because of the query filter, so the "V" default of TrataNulo
            ' does not apply to these rows.
            glbSQL = glbSQL & "  CampoNivel15 =" & TrataNulo(glbSnapShot("cdCredor").Value, "V")
            ' Every work row of the matrícula, contract and verba receives the creditor. When
            ' several beneficiaries of the same contract map to that verba, the last row read sets
            ' the value.
            glbSQL = glbSQL & " where cdMatricula =" & glbSnapShot("cdMatricula").Value
            glbSQL = glbSQL & " and sqContrato =" & glbSnapShot("Sqcontrato").Value
            glbSQL = glbSQL & " and cdVerba = " & glbSnapShot("cdverba").Value
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura_Escrita,
                glbPlataforma) Then
                Exit Sub
            End If
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()
    End Sub

End Class

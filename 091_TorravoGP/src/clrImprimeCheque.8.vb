' Builds and drops a work table for cheque printing, validates the starting matrícula the user
' types, checks the Liquido table for a payable net amount, and steps through the selected records
' to decide which cheque comes next. TabelaTempCria has to run before anything writes to the table
' named by locNomeTabela, and TabelaTempDestroi removes that table afterwards. VerificaLiquido
' leaves its result in locValor and locInLiquido. VerificaTipoImpressao moves the shared
' snpSelecao cursor and the loc* key fields forward before it calls VerificaValores. The Enter and
' Leave handlers for the matrícula work as a pair: Leave formats the number with a dash, and Enter
' takes that dash as the signal to clear the field and start again.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports GPLIDLL
Imports SULibrary
Imports VBLibrary

Partial Public Class clrImprimeCheque
	Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Creates the work table named by locNomeTabela in glbDatabaseWork, with one layout for each
    ''' platform code. The key is lotação, name, matrícula, pension type, beneficiary and contract,
    ''' so each combination can hold only one row. Returns -1 on success. Returns 0 (False) when the
    ''' CREATE fails, or, on the last branch, when the primary-key step fails.
    ''' </summary>
    Private Function TabelaTempCria() As Short

        ' Starts at -1 (True) so that any branch finishing without a failure reports success.
        TabelaTempCria = -1
        ' Platform code 1 builds the table through DAO objects rather than DDL text. Only this
        ' layout carries dtIncAltPNAFM and nmUsuarioPNAFM, and it sizes nmFuncionario at 30
        ' instead of 50.
        If SULibrary.modSUSQL.glbPlataforma = 1 Then
            Dim tdTempPrg As New VBLibrary.DAOTableDef
            With tdTempPrg
                .Name = locNomeTabela
                Dim fdCampo As New VBLibrary.DAOField
                With fdCampo
                    .Name = "cdPessoa" : .Type = VBLibrary.DAODataTypeEnum.dbDouble : .Size = 8
                End With
                tdTempPrg.Fields.Append(fdCampo)
                fdCampo = New VBLibrary.DAOField
                With fdCampo
                    .Name = "nmFuncionario" : .Type = VBLibrary.DAODataTypeEnum.dbText : .Size = 30
                End With
                tdTempPrg.Fields.Append(fdCampo)
                fdCampo = New VBLibrary.DAOField
                With fdCampo
                    .Name = "cdLotacao" : .Type = VBLibrary.DAODataTypeEnum.dbText : .Size = 50
                End With
                tdTempPrg.Fields.Append(fdCampo)
                fdCampo = New VBLibrary.DAOField
                With fdCampo
                    .Name = "cdLocal" : .Type = VBLibrary.DAODataTypeEnum.dbInteger : .Size = 2
                End With
                tdTempPrg.Fields.Append(fdCampo)
                fdCampo = New VBLibrary.DAOField
                With fdCampo
                    .Name = "inPago" : .Type = VBLibrary.DAODataTypeEnum.dbText : .Size = 1
                End With
                tdTempPrg.Fields.Append(fdCampo)
                fdCampo = New VBLibrary.DAOField
                With fdCampo
                    .Name = "inLiquido" : .Type = VBLibrary.DAODataTypeEnum.dbInteger : .Size = 2
                End With
                tdTempPrg.Fields.Append(fdCampo)
                fdCampo = New VBLibrary.DAOField
                With fdCampo
                    .Name = "inPagamentoLiquido" : .Type = VBLibrary.DAODataTypeEnum.dbText : .Size = 1
                End With
                tdTempPrg.Fields.Append(fdCampo)
                fdCampo = New VBLibrary.DAOField
                With fdCampo
                    .Name = "vlParcela" : .Type = VBLibrary.DAODataTypeEnum.dbCurrency : .Size = 8
                End With
                tdTempPrg.Fields.Append(fdCampo)
                fdCampo = New VBLibrary.DAOField
                With fdCampo
                    .Name = "tpPensao" : .Type = VBLibrary.DAODataTypeEnum.dbInteger : .Size = 2
                End With
                tdTempPrg.Fields.Append(fdCampo)
                fdCampo = New VBLibrary.DAOField
                With fdCampo
                    .Name = "cdBeneficiario" : .Type = VBLibrary.DAODataTypeEnum.dbLong : .Size = 4
                End With
                tdTempPrg.Fields.Append(fdCampo)
                fdCampo = New VBLibrary.DAOField
                With fdCampo
                    .Name = "cdMatricula" : .Type = VBLibrary.DAODataTypeEnum.dbLong : .Size = 4
                End With
                tdTempPrg.Fields.Append(fdCampo)
                fdCampo = New VBLibrary.DAOField
                With fdCampo
                    .Name = "sqContrato" : .Type = VBLibrary.DAODataTypeEnum.dbInteger : .Size = 2
                End With
                tdTempPrg.Fields.Append(fdCampo)
                fdCampo = New VBLibrary.DAOField
                With fdCampo
                    .Name = "nmMunicipio" : .Type = VBLibrary.DAODataTypeEnum.dbText : .Size = 40
                End With
                tdTempPrg.Fields.Append(fdCampo)
                fdCampo = New VBLibrary.DAOField
                With fdCampo
                    .Name = "cdCidade" : .Type = VBLibrary.DAODataTypeEnum.dbLong : .Size = 4
                End With
                tdTempPrg.Fields.Append(fdCampo)
                fdCampo = New VBLibrary.DAOField
                With fdCampo
                    .Name = "CdMunicipio" : .Type = VBLibrary.DAODataTypeEnum.dbLong : .Size = 4
                End With
                tdTempPrg.Fields.Append(fdCampo)
                fdCampo = New VBLibrary.DAOField
                With fdCampo
                    .Name = "nrBancoCheque" : .Type = VBLibrary.DAODataTypeEnum.dbInteger : .Size = 2
                End With
                tdTempPrg.Fields.Append(fdCampo)
                fdCampo = New VBLibrary.DAOField
                With fdCampo
                    .Name = "NrCpf" : .Type = VBLibrary.DAODataTypeEnum.dbCurrency : .Size = 8
                End With
                tdTempPrg.Fields.Append(fdCampo)
                fdCampo = New VBLibrary.DAOField
                With fdCampo
                    .Name = "dtIncAltPNAFM" : .Type = VBLibrary.DAODataTypeEnum.dbDate
                End With
                tdTempPrg.Fields.Append(fdCampo)
                fdCampo = New VBLibrary.DAOField
                With fdCampo
                    .Name = "nmUsuarioPNAFM" : .Type = VBLibrary.DAODataTypeEnum.dbText : .Size = 50
                End With
                tdTempPrg.Fields.Append(fdCampo)
                fdCampo = New VBLibrary.DAOField
                With fdCampo
                    .Name = "dtPagamento" : .Type = VBLibrary.DAODataTypeEnum.dbDate
                End With
                tdTempPrg.Fields.Append(fdCampo)
                fdCampo = New VBLibrary.DAOField
                With fdCampo
                    .Name = "sqHabilitacao" : .Type = VBLibrary.DAODataTypeEnum.dbInteger : .Size = 2
                End With
                tdTempPrg.Fields.Append(fdCampo)
                ' The primary index puts cdLotacao first and nmFuncionario second, so rows are
                ' keyed by location and then by employee name. A second row with the same six
                ' values is rejected.
                Dim idTempPrg As New VBLibrary.DAOIndex
                With idTempPrg
                    .Name = "Indice"
                    .Primary = True
                    .Fields = "cdLotacao;nmFuncionario;cdMatricula;tpPensao;cdBeneficiario;sqContrato"
                End With
                tdTempPrg.Indexes.Append(idTempPrg)
            End With
            ' Appending the TableDef to the database's collection is the step that creates the
            ' table; until then the fields and the index exist only in memory.
            glbDatabaseWork.TableDefs.Append(tdTempPrg)
        ElseIf SULibrary.modSUSQL.glbPlataforma = 3 Then
            ' Platform code 3 uses Jet/Access-style DDL types such as TEXT, CURRENCY and DATETIME,
            ' and adds the key in a second statement.
            glbSQL = "CREATE TABLE " & locNomeTabela & " ("
            glbSQL = glbSQL & "cdPessoa" & " DOUBLE,"
            glbSQL = glbSQL & "nmFuncionario" & " TEXT (50),"
            glbSQL = glbSQL & "cdLotacao" & " TEXT (50),"
            glbSQL = glbSQL & "cdLocal" & " DOUBLE,"
            glbSQL = glbSQL & "inPago" & " TEXT (1),"
            glbSQL = glbSQL & "inLiquido" & " DOUBLE,"
            glbSQL = glbSQL & "inPagamentoLiquido" & " TEXT (1),"
            glbSQL = glbSQL & "vlParcela" & " CURRENCY,"
            glbSQL = glbSQL & "tpPensao" & " DOUBLE,"
            glbSQL = glbSQL & "cdBeneficiario" & " INTEGER,"
            glbSQL = glbSQL & "cdMatricula" & " INTEGER,"
            glbSQL = glbSQL & "sqContrato" & " DOUBLE,"
            glbSQL = glbSQL & "nmMunicipio" & " TEXT (40),"
            glbSQL = glbSQL & "cdCidade" & " DOUBLE,"
            glbSQL = glbSQL & "CdMunicipio" & " DOUBLE,"
            glbSQL = glbSQL & "nrBancoCheque" & " DOUBLE, "
            glbSQL = glbSQL & "NrCpf" & " DOUBLE,"
            glbSQL = glbSQL & "dtPagamento" & " DATETIME,"
            glbSQL = glbSQL & "sqHabilitacao" & " DOUBLE"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
                TabelaTempCria = False
                Exit Function
            End If
            ' Uses the same six-column key as the DAO index. This call passes a different option
            ' value (640) from the CREATE.
            glbSQL = "ALTER TABLE " & locNomeTabela & " ADD Primary Key (cdLotacao,nmFuncionario,cdMatricula,tpPensao,cdBeneficiario,sqContrato)"
            If Not supCreateRecordset(glbSQL, 640, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
            End If
        Else
            ' Any other platform code uses T-SQL syntax, with bracketed names under the dbo
            ' schema. Every key column is declared NOT NULL, as a primary key requires.
            glbSQL = "CREATE TABLE [dbo].[" & locNomeTabela & "] ("
            glbSQL = glbSQL & "[cdPessoa] [double] NOT NULL ,"
            glbSQL = glbSQL & "[nmFuncionario] [varchar] (50) NOT NULL ,"
            glbSQL = glbSQL & "[cdLotacao] [varchar] (50) NOT NULL ,"
            glbSQL = glbSQL & "[cdLocal] [smallint] NOT NULL ,"
            glbSQL = glbSQL & "[inPago] [varchar] (1) NULL ,"
            glbSQL = glbSQL & "[inLiquido] [smallint] NULL ,"
            glbSQL = glbSQL & "[inPagamentoLiquido] [varchar] (1) NULL ,"
            glbSQL = glbSQL & "[vlParcela] [money] NULL ,"
            glbSQL = glbSQL & "[tpPensao] [smallint] NOT NULL ,"
            glbSQL = glbSQL & "[cdBeneficiario] [int] NOT NULL ,"
            glbSQL = glbSQL & "[cdMatricula] [int] NOT NULL ,"
            glbSQL = glbSQL & "[sqContrato] [smallint] NOT NULL ,"
            glbSQL = glbSQL & "[nmMunicipio] [varchar] (40) NOT NULL ,"
            glbSQL = glbSQL & "[cdCidade] [int] NOT NULL ,"
            glbSQL = glbSQL & "[CdMunicipio] [int] NOT NULL ,"
            glbSQL = glbSQL & "[nrBancoCheque] [smallint] NOT NULL, "
            glbSQL = glbSQL & "[NrCpf] [double] NULL,"
            glbSQL = glbSQL & "[dtPagamento] [DATETIME] NULL,"
            glbSQL = glbSQL & "[sqHabilitacao] [smallint] NOT NULL"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
                TabelaTempCria = False
                Exit Function
            End If
            ' WITH NOCHECK skips validation of existing rows, and the table was created just
            ' above. The key is clustered, so rows are stored in key order.
            glbSQL = "ALTER TABLE " & locNomeTabela & " WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_" & locNomeTabela & " PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & "(cdLotacao,nmFuncionario,cdMatricula,tpPensao,cdBeneficiario,sqContrato)"
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
                TabelaTempCria = False
                Exit Function
            End If
        End If
    End Function

    ''' <summary>
    ''' Drops the work table built by TabelaTempCria; the return value of the call is ignored.
    ''' </summary>
    Private Sub TabelaTempDestroi()

        glbSQL = "Drop Table " & locNomeTabela
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
        End If
    End Sub

    ''' <summary>
    ''' Builds the amount in words only once. If both locPrimeiroExtenso and locSegundoExtenso
    ''' already hold text, MontaValorExtenso is skipped; if either one is empty, it runs with
    ''' parValor.
    ''' </summary>
    Private Sub TrataExtenso(ByVal parValor As Object)

        If locPrimeiroExtenso <> "" And locSegundoExtenso <> "" Then Exit Sub
        MontaValorExtenso(parValor)
    End Sub

    ''' <summary>
    ''' Runs when focus comes back to a number the Leave handler has already formatted, which
    ''' contains the dash. It clears the matrícula, the sequence mask and the name label so the user
    ''' types the whole entry again.
    ''' </summary>
    Public Sub txtMatriculaInicial_Enter()
        Try
            If InStr(1, CType(txtMatriculaInicial, SUControls.ISUControl).Text, "-") <> 0 Then
                txtMatriculaInicial.Clear()
                mskSequenciaInicial.Clear()
                lblFuncionarioInicial.Caption = ""
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the starting matrícula when focus leaves the field. Each failure shows a message,
    ''' returns focus with supVoltaCampo and stops the later checks.
    ''' </summary>
    Public Sub txtMatriculaInicial_Leave()
        Dim locSequencia As String = ""

        Try
            If Not supValidaCampo(txtMatriculaInicial) Then Exit Sub

            If CType(txtMatriculaInicial, SUControls.ISUControl).Text = "" Then
                supSMsgBox("Informe Código da matrícula", vbExclamation)
                supVoltaCampo(txtMatriculaInicial)
                Exit Sub
            End If

            ' A single character is rejected at once, since the "######-#" layout below sets the
            ' last digit apart from the rest.
            If Len(CType(txtMatriculaInicial, SUControls.ISUControl).Text) = 1 Then
                supSMsgBox("Código de matrícula/dígito inexistente", vbExclamation)
                supVoltaCampo(txtMatriculaInicial)
                Exit Sub
            End If

            ' CInt raises an error on non-numeric text. That error lands in the Catch and goes to
            ' supTrataErro.
            loccdMatriculaInicial = CInt(CType(txtMatriculaInicial, SUControls.ISUControl).Text)
            LocMatricula = CInt(CType(txtMatriculaInicial, SUControls.ISUControl).Text)

            ' A result of 0 from funCalculoDigito is treated as a wrong check digit.
            If funCalculoDigito(LocMatricula, -1) = 0 Then
                supSMsgBox("Dígito da Matrícula está incorreto", vbExclamation)
                supVoltaCampo(txtMatriculaInicial)
                Exit Sub
            End If

            ' The name from ProcuraPessoa is cut to 23 characters for the label. An empty result
            ' means the matrícula was not found.
            lblFuncionarioInicial.Caption = Mid(ProcuraPessoa(CStr(LocMatricula)), 1, 23)

            If lblFuncionarioInicial.Caption = "" Then
                supSMsgBox("Matrícula Não Cadastrada", vbExclamation)
                supVoltaCampo(txtMatriculaInicial)
                Exit Sub
            End If

            ' ProcuraNumeroSequencia answers "F" for an unknown employee, or "S", which leaves the
            ' sequence field as it is. Any other answer is copied into mskSequenciaInicial, focus
            ' moves there, and a TAB is sent to pass through it. The "F" branch does not leave the
            ' method, so the formatting below still runs.
            locSequencia = ProcuraNumeroSequencia(CStr(LocMatricula))
            If locSequencia = "F" Then
                supSMsgBox("Funcionário não cadastrado", vbExclamation)
                supVoltaCampo(txtMatriculaInicial)
            ElseIf locSequencia <> "S" Then
                CType(mskSequenciaInicial, SUControls.ISUControl).Text = Val(locSequencia)
                supVoltaCampo(mskSequenciaInicial)
                modRotinas.SendKeys("{TAB}", False)
            End If

            ' Reformats the typed text. For example, "12345" becomes "0012345", which turns back
            ' into the integer 12345, and the display then becomes "1234-5", the dash the Enter
            ' handler looks for. DoEvents lets the control repaint.
            loccdMatriculaInicial = CInt(VB6Methods.Format6(CType(txtMatriculaInicial, SUControls.ISUControl).Text, "0000000", 0, 0))
            CType(txtMatriculaInicial, SUControls.ISUControl).Text = VB6Methods.Format6(CType(txtMatriculaInicial, SUControls.ISUControl).Text, "######-#", 0, 0)
            VB6Methods.DoEvents6()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the first matching net-pay row in Liquido for one matrícula, contract and
    ''' beneficiary. Returns True (-1) and fills locValor and locInLiquido from that row when it
    ''' passes the rules below; otherwise it returns False and zeroes both. When a query fails, or
    ''' when no row is found, it exits without touching either value.
    ''' </summary>
    Private Function VerificaLiquido(ByVal PMatricula As Object, ByVal PContrato As Object, ByVal PBeneficiario As Object) As Short
        VerificaLiquido = False
        ' The parameters are joined straight into the SQL text, so PMatricula, PContrato and
        ' PBeneficiario must hold numeric values.
        glbSQL = "Select * from Liquido where cdMatricula = " & PMatricula & " and sqContrato = " & PContrato
        ' Calculation type 9 also accepts rows of type 1. Type 3 is the only type not filtered by
        ' the habilitação sequence taken from cboSqCalculo.
        If locTpCalculo = 9 Then
            glbSQL = glbSQL & " AND  Liquido.tpCalculo in(9,1) "
        Else
            glbSQL = glbSQL & " AND  Liquido.tpCalculo = " & CStr(locTpCalculo)
        End If
        If locTpCalculo <> 3 Then
            glbSQL = glbSQL & " and sqHabilitacao = " & Val(CType(cboSqCalculo, SUControls.ISUControl).Text)
        End If
        glbSQL = glbSQL & " and tpPensao in (" & dadosSelecaoFuncionario.dsLiquido & ")"
        glbSQL = glbSQL & " and cdBeneficiario = " & PBeneficiario
        ' Competence is matched on the first day of the month. "01/" is put in front of the masked
        ' month and year, then reformatted month-first inside # delimiters, the date-literal form
        ' this SQL uses.
        glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6("01/" & mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND dtPagamento between #" & VB6Methods.Format6(mskDataPagamentoDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND #" & VB6Methods.Format6(CType(mskDataPagamentoAte, SUControls.ISUControl).Text, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND vlParcela > 0"
        ' Sorting by inLiquido DESC puts rows flagged 1 ahead of rows flagged 0, and then sorts by
        ' earliest payment. Only this first row is examined below.
        glbSQL = glbSQL & " order by inLiquido DESC, dtPagamento"
        Dim Retorno As Short = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork)
        If Not Retorno Then Exit Function
        If snpWork.EOF Then
            snpWork.Close()
            Exit Function
        End If
        If snpWork("vlParcela").Value <= 0 Then
            GoTo TrataInLiquido
        End If
        ' A valid date in dtRescisao marks a terminated employee, and that changes which pension
        ' and calculation types are accepted.
        glbItemSelect = BuscaInformacaoFuncionario(PMatricula, PContrato, "dtRescisao")
        ' For type 9 with a termination date, a type-1 row with tpPensao 0 is refused, and so is a
        ' type-9 row with tpPensao 1; any other nonzero value is accepted. Without a termination
        ' date, any nonzero value is accepted.
        If locTpCalculo = 9 Then
            If VB6Methods.IsDate6(glbItemSelect) Then
                If snpWork("tpCalculo").Value = 1 Then
                    If snpWork("tpPensao").Value = 0 Then GoTo TrataInLiquido
                    If snpWork("vlParcela").Value <> 0 Then GoTo EncontrouLiquido
                    GoTo TrataInLiquido
                ElseIf snpWork("tpCalculo").Value = 9 Then
                    If snpWork("tpPensao").Value = 1 Then GoTo TrataInLiquido
                    If snpWork("vlParcela").Value <> 0 Then GoTo EncontrouLiquido
                    GoTo TrataInLiquido
                Else
                    If snpWork("vlParcela").Value <> 0 Then GoTo EncontrouLiquido
                    GoTo TrataInLiquido
                End If
            Else
                If snpWork("vlParcela").Value <> 0 Then GoTo EncontrouLiquido
                GoTo TrataInLiquido
            End If
        ElseIf locTpCalculo = 1 Then
            If VB6Methods.IsDate6(glbItemSelect) Then
                If Not LocNaoTransitaResciFolha Then
                    If snpWork("tpPensao").Value = 1 Then GoTo TrataInLiquido
                    If snpWork("tpCalculo").Value = 9 Then
                        If snpWork("tpPensao").Value = 1 Then GoTo TrataInLiquido
                        If snpWork("vlParcela").Value <> 0 Then GoTo EncontrouLiquido
                        GoTo TrataInLiquido
                    End If
                    If snpWork("vlParcela").Value <> 0 Then GoTo EncontrouLiquido
                    GoTo TrataInLiquido
                End If
                If snpWork("vlParcela").Value <> 0 Then GoTo EncontrouLiquido
                GoTo TrataInLiquido
            End If
            If snpWork("tpPensao").Value = 1 Then GoTo TrataInLiquido
            If snpWork("vlParcela").Value = 0 Then GoTo TrataInLiquido
        End If
EncontrouLiquido:
        locValor = snpWork("vlParcela").Value
        locInLiquido = snpWork("inLiquido").Value
        ' A row flagged inLiquido 0 counts only if no row flagged 1 exists for the same keys and
        ' competence. This second query drops both the payment-date range and the value filter, so
        ' a flagged row outside the range still cancels the match.
        If snpWork("inLiquido").Value = 0 Then
            snpWork.Close()
            glbSQL = "Select * from Liquido where cdMatricula = " & PMatricula & " and sqContrato = " & PContrato
            If locTpCalculo = 9 Then
                glbSQL = glbSQL & " AND  Liquido.tpCalculo in(9,1) "
            Else
                glbSQL = glbSQL & " AND  Liquido.tpCalculo = " & CStr(locTpCalculo)
            End If
            If locTpCalculo <> 3 Then
                glbSQL = glbSQL & " and sqHabilitacao = " & Val(CType(cboSqCalculo, SUControls.ISUControl).Text)
            End If
            glbSQL = glbSQL & " and tpPensao in (" & dadosSelecaoFuncionario.dsLiquido & ")"
            glbSQL = glbSQL & " and cdBeneficiario = " & PBeneficiario
            glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6("01/" & mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND inLiquido = 1"
            Retorno = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork)
            If Not Retorno Then Exit Function
            If Not snpWork.EOF Then
                GoTo TrataInLiquido
            End If
        End If
        snpWork.Close()
        VerificaLiquido = True
        Exit Function
' This is the refusal path. It clears the shared value and flag so the caller does not see the
' figures from a previous employee.
TrataInLiquido:
        locValor = 0
        locInLiquido = 0
        snpWork.Close()
    End Function

	''' <summary>
	''' Decides what to print next. With option 001 selected, the same record is printed again until
	''' locQuantidadeCheques reaches the count in mskQuantidadeCheques. For example, with a count of
	''' "3", a value of 2 becomes 3 and VerificaValores runs again, and at 3 the method moves on to
	''' the next record. With option 000, it moves on at once.
	''' </summary>
	Private Sub VerificaTipoImpressao()
		
		locNrViasImpressas = 0
		If optTipoPagamento_001.Value = True AndAlso locQuantidadeCheques <> Val(CType(mskQuantidadeCheques, SUControls.ISUControl).Text) Then 
			locQuantidadeCheques = locQuantidadeCheques + 1
			VerificaValores
			Exit Sub
		End If
		
		If optTipoPagamento_000.Value = True Or (optTipoPagamento_001.Value = True And locQuantidadeCheques = Val(CType(mskQuantidadeCheques, SUControls.ISUControl).Text)) Then 
			' Skips every remaining snpSelecao row that has the current matrícula, contract,
			' pension type and beneficiary, so the cursor lands on the next distinct combination.
			While Not snpSelecao.EOF
				If Not (snpSelecao("cdMatricula").Value = LocMatricula _
				    And snpSelecao("sqContrato").Value = locSqContrato _
				    And snpSelecao("tpPensao").Value = locTipoPensao _
				    And snpSelecao("cdBeneficiario").Value = loccdBeneficiario) Then Exit While
				snpSelecao.MoveNext()
			End While
			' Loads that row's key fields into the shared variables that VerificaValores works
			' from. At the end of the cursor, only the copy counter is reset and nothing more is
			' printed.
			If Not snpSelecao.EOF Then 
				LocMatricula = snpSelecao("cdMatricula").Value
				locSqContrato = snpSelecao("sqContrato").Value
				locTipoPensao = snpSelecao("tpPensao").Value
				loccdBeneficiario = snpSelecao("cdBeneficiario").Value
				locSqHabilitacao = snpSelecao("sqHabilitacao").Value
				locValorCheque = locValorCheque = snpSelecao("vlParcela").Value
				locNrViasImpressas = 0
				VerificaValores
			Else
				locNrViasImpressas = 0
			End If
		End If
	End Sub
End Class

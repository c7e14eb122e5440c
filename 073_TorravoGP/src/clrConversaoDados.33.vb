' Converts fixed-width text records into company database tables and prepares the database objects
' the conversion uses, as part of a form controller. ConverteVinculoEmpregaticio reads one line by
' column position and inserts a VinculoEmpregaticio row, clearing that table only while the
' LocPriVinculo flag is still set. Other routines rebuild a SQL Server insert procedure for
' FichaFinanceira and a DEPENDENTEWORK work table keyed by person and dependent. Drive and
' directory events keep dirArquivo on the chosen drive, and Form_Load sets the company database
' path and the starting folder. Every statement is built in the shared glbSQL string and run
' through supCreateRecordset.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SulLibrary.SulConstantes
Imports VBLibrary

Partial Public Class clrConversaoDados
	Inherits SULibrary.SUControlador
	
	
	Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
	Public WithEvents drvArquivo As SUControls.SUDriveListBox
	
	Public WithEvents drvUnidade As SUControls.SUDriveListBox
	
	''' <summary>
	''' pLinha is a fixed-width record read with 1-based Mid$ positions; positions 1-2 and 40 are
	''' not read.
	''' </summary>
	Private Sub ConverteVinculoEmpregaticio(pLinha As Object)
		
		
		' The flag is cleared before the delete, so the table is emptied once per run, on the
		' first record; if the delete fails, that record is not inserted.
		If LocPriVinculo Then
			LocPriVinculo = 0
			glbSQL = "Delete from VinculoEmpregaticio"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSqlExec, glbPlataforma) Then
				Exit Sub
			End If
		End If
		
		glbSQL = "INSERT INTO VinculoEmpregaticio ("
		glbSQL = glbSQL & "CdVinculoEmpregaticio, "
		glbSQL = glbSQL & "DsVinculoEmpregaticio, "
		glbSQL = glbSQL & "InFGTS, "
		glbSQL = glbSQL & "CdVinculoRais, "
		glbSQL = glbSQL & "tpFGTS, "
		glbSQL = glbSQL & "tpINSS, "
		glbSQL = glbSQL & "cdCategoriaTrabalhador, "
		glbSQL = glbSQL & "cdDirf, "
		glbSQL = glbSQL & "vlPiso, "
		glbSQL = glbSQL & "vlTeto, "
		glbSQL = glbSQL & "tpRegimeContrato) "
		
		glbSQL = glbSQL & "VALUES ("
		' Val yields 0 for a blank or non-numeric slice, so an empty code column inserts 0 rather
		' than failing.
		glbSQL = glbSQL & Val(Mid$(pLinha, 3, 2))
		' Text slices are written as double-quoted literals after passing through supDuplicaAspas.
		glbSQL = glbSQL & ", """ & supDuplicaAspas(Mid$(pLinha, 5, 30)) & """"
		glbSQL = glbSQL & ", """ & supDuplicaAspas(Mid$(pLinha, 35, 1)) & """"
		glbSQL = glbSQL & ", " & Val(Mid$(pLinha, 36, 2))
		glbSQL = glbSQL & ", """ & supDuplicaAspas(Mid$(pLinha, 38, 1)) & """"
		glbSQL = glbSQL & ", """ & supDuplicaAspas(Mid$(pLinha, 39, 1)) & """"
		
		glbSQL = glbSQL & ", " & Val(Mid$(pLinha, 41, 4))
		glbSQL = glbSQL & ", " & Val(Mid$(pLinha, 45, 4))
		' The 11-character amount carries two implied decimals: a field of "00000150000" gives Val
		' 150000, divided by 100 to 1500, then passed to supConverteNumeroFormatoAmericano before
		' concatenation.
		glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(Format6(Mid$(pLinha, 49, 11), "00000000000")) / 100)
		glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(Format6(Mid$(pLinha, 60, 11), "00000000000")) / 100)
		
		' Position 71 goes through TrataCampoNulo with "S" as its second argument, then only "C"
		' or "E" survive; any other value, "S" included, is stored as an empty string.
		glbParametro = TrataCampoNulo(Mid$(pLinha, 71, 1), "S")
		If glbParametro <> "C" And glbParametro <> "E" Then
			glbParametro = ""
		End If
		
		glbSQL = glbSQL & ", """ & glbParametro & """"
		
		glbSQL = glbSQL & ")"
		
		' The insert result is not checked, so a failed row does not stop the caller from sending
		' the next line.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSqlExec, glbPlataforma) Then
		End If
		
	End Sub
	
	
	''' <summary>
	''' Looks the procedure up in sysobjects with category 0 and drops it before creating it, so
	''' each run installs the current definition; if the drop fails the method exits without
	''' creating, and if the lookup fails nothing is done.
	''' </summary>
	Private Sub Cria_Stored_Procedure_SQLserver()
		
		
		glbSQL = "Select count(*) as numero from sysobjects "
		glbSQL = glbSQL & " Where category=0 and name ='sp_InsereFichaFinanceiraConv'"
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSqlReadOnly, glbPlataforma) Then
            If glbSnapShot("Numero").Value > 0 Then
                glbSQL = "Drop Procedure sp_InsereFichaFinanceiraConv"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSqlExec, glbPlataforma) Then
                    Exit Sub
                End If
            End If

            ' Parameters are declared in a different order from the INSERT column list, so callers
            ' must pass values in this declared order, not in column order.
            glbSQL = "CREATE PROCEDURE sp_InsereFichaFinanceiraConv"
            glbSQL = glbSQL & " @CdMatricula        INT,"
            glbSQL = glbSQL & " @sqContrato         Smallint,"
            glbSQL = glbSQL & " @dtCompetencia      Datetime,"
            glbSQL = glbSQL & " @tpCalculo          Smallint,"
            glbSQL = glbSQL & " @sqHabilitacao      Smallint,"
            glbSQL = glbSQL & " @cdVerba            Smallint,"
            glbSQL = glbSQL & " @inRetificacao      Varchar (1),"
            glbSQL = glbSQL & " @dtPagamento        DateTime,"
            glbSQL = glbSQL & " @vlBaseCalculo      Float,"
            glbSQL = glbSQL & " @vlComplemento      Varchar (8),"
            glbSQL = glbSQL & " @vlMensal           Float,"
            glbSQL = glbSQL & " @vlIntegral         Float,"
            glbSQL = glbSQL & " @qtIntegral         Money,"
            glbSQL = glbSQL & " @qtMensal           Money,"
            glbSQL = glbSQL & " @inGerado           Varchar (1),"
            glbSQL = glbSQL & " @vlAuxiliar         Float,"
            glbSQL = glbSQL & " @qtHorasIntegral    Float,"
            glbSQL = glbSQL & " @qtHorasMensal      Float,"
            glbSQL = glbSQL & " @InHabilitadoMovto  Varchar (1)"
            ' The isolation level is set inside the procedure body, so it applies whenever the
            ' procedure is executed.
            glbSQL = glbSQL & " AS SET TRANSACTION ISOLATION LEVEL SERIALIZABLE"
            glbSQL = glbSQL & " INSERT INTO FichaFinanceira ("
            glbSQL = glbSQL & " CdMatricula,"
            glbSQL = glbSQL & " SqContrato,"
            glbSQL = glbSQL & " dtCompetencia,"
            glbSQL = glbSQL & " tpCalculo,"
            glbSQL = glbSQL & " sqHabilitacao,"
            glbSQL = glbSQL & " CdVerba,"
            glbSQL = glbSQL & " inRetificacao,"
            glbSQL = glbSQL & " inHabilitadoMovto,"
            glbSQL = glbSQL & " dtPagamento,"
            glbSQL = glbSQL & " vlComplemento,"
            glbSQL = glbSQL & " vlBaseCalculo,"
            glbSQL = glbSQL & " vlIntegral,"
            glbSQL = glbSQL & " vlMensal,"
            glbSQL = glbSQL & " vlAuxiliar,"
            glbSQL = glbSQL & " qtIntegral,"
            glbSQL = glbSQL & " qtMensal,"
            glbSQL = glbSQL & " InGerado,"
            glbSQL = glbSQL & " qtHorasIntegral,"
            glbSQL = glbSQL & " qtHorasMensal"
            glbSQL = glbSQL & " ) VALUES ("
            glbSQL = glbSQL & " @CdMatricula,"
            glbSQL = glbSQL & " @SqContrato,"
            glbSQL = glbSQL & " @dtCompetencia,"
            glbSQL = glbSQL & " @tpCalculo,"
            glbSQL = glbSQL & " @sqHabilitacao,"
            glbSQL = glbSQL & " @CdVerba,"
            glbSQL = glbSQL & " @inRetificacao,"
            glbSQL = glbSQL & " @inHabilitadoMovto,"
            glbSQL = glbSQL & " @dtPagamento,"
            glbSQL = glbSQL & " @VlComplemento,"
            glbSQL = glbSQL & " @vlBaseCalculo,"
            glbSQL = glbSQL & " @vlIntegral,"
            glbSQL = glbSQL & " @vlMensal,"
            glbSQL = glbSQL & " @vlAuxiliar,"
            glbSQL = glbSQL & " @qtIntegral,"
            glbSQL = glbSQL & " @qtMensal,"
            glbSQL = glbSQL & " @InGerado,"
            glbSQL = glbSQL & " @qtHorasIntegral,"
            glbSQL = glbSQL & " @qtHorasMensal)"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSqlExec, glbPlataforma) Then
            End If
        End If


    End Sub
	
	
	''' <summary>
	''' The drop result is ignored so a missing table on the first run does not stop the create; the
	''' primary key is added only when the create succeeds.
	''' </summary>
	Private Sub CriaTabelaDependenteWork()
		
		glbSQL = "Drop Table DEPENDENTEWORK"
		If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSqlExec, glbPlataforma) Then
		End If
		
		
		glbSQL = "CREATE TABLE DEPENDENTEWORK ("
		glbSQL = glbSQL & "CdDeficiente SmallInt Null,"
		' CdPessoa and CdDependente are Not Null because they form the primary key added below.
		glbSQL = glbSQL & "CdPessoa float Not Null,"
		glbSQL = glbSQL & "CdDependente SmallInt Not Null,"
		glbSQL = glbSQL & "NmDependente varchar(50) Null,"
		glbSQL = glbSQL & "DtNascimento DateTime Null,"
		glbSQL = glbSQL & "TpSexoDependente varchar(1) Null,"
		glbSQL = glbSQL & "CdGrauDependencia SmallInt Null,"
		glbSQL = glbSQL & "cdTipoDeficiencia SmallInt Null,"
		glbSQL = glbSQL & "nrRegistro float Null,"
		
		glbSQL = glbSQL & "nrLivro varchar(15) Null,"
		glbSQL = glbSQL & "nrFolha float Null,"
		glbSQL = glbSQL & "dtRegistro DateTime Null,"
		glbSQL = glbSQL & "nmCartorio varchar(50) Null,"
		glbSQL = glbSQL & "InEstuda SmallInt Null,"
		glbSQL = glbSQL & "InTrabalha SmallInt Null)"
		
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSqlExec, glbPlataforma) Then
			
			' The clustered key on (CdPessoa, CdDependente) allows one row per person and
			' dependent pair.
			glbSQL = "ALTER TABLE DEPENDENTEWORK WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_DEPENDENTEWORK PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(CdPessoa, CdDependente)"
			glbSQL = glbSQL & " ON [PRIMARY]"
			
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSqlExec, glbPlataforma) Then
            End If

		End If
		
	End Sub
	
	
	''' <summary>
	''' Choosing a directory enables the Executa button, so execution is offered only after a folder
	''' is picked.
	''' </summary>
	Public Sub dirArquivo_Click()
		
		
		On Error GoTo ErrorHandler
		
		sbbButtonBar.Buttons().Item("Executa").Enabled = True
		Exit Sub
		
ErrorHandler: 
		Call supTrataErro(Err, vbNullString)
		
	End Sub
	
	''' <summary>
	''' Moving dirArquivo to the selected drive; an error is shown as a translated critical message
	''' instead of propagating.
	''' </summary>
	Public Sub drvArquivo_Change()
		
		
		On Error GoTo Trata_Erro
		
		dirArquivo.Path = drvArquivo.Drive
		
		Exit Sub
		
Trata_Erro: 
		Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
		
	End Sub
	
	''' <summary>
	''' Records the drive when the list gains focus, keeping the value from before any change.
	''' </summary>
	Public Sub drvArquivo_Enter()
		
		On Error GoTo ErrorHandler
		
		DriveAtual = drvArquivo.Drive
		
		Exit Sub
		
ErrorHandler: 
		Call supTrataErro(Err, vbNullString)
		
	End Sub
	
	''' <summary>
	''' Same redirection as drvArquivo_Change, for the second drive list.
	''' </summary>
	Public Sub drvUnidade_Change()
		
		
		On Error GoTo Trata_Erro
		
		dirArquivo.Path = drvUnidade.Drive
		
		Exit Sub
		
Trata_Erro: 
		Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
		
	End Sub
	
	
	Public Sub Form_Load()
		
		
		Call ajustaPropriedadesPadrao(MyBase.Form)
		' A separator is added only when missing, so "C:\Dados" and "C:\Dados\" both get one
		' backslash before the company folder.
		LocPathDataBase = glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(glbCdEmpresa, "0000") & "\"
		
		' Both state flags start False on each load.
		glfGerando = False
		' Resume Next stays active for the rest of the method, so a missing lim020 folder does not
		' stop the form from loading.
		On Error Resume Next
		
		dirArquivo.Path = App6.Path & "\folha\lim020"
		
		LocConverteuMunic = False

    End Sub
	
	
End Class

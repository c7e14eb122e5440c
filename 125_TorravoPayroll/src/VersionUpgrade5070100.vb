' Moves the main database to version 5070100 by replacing the CampoBaseDados row for field code
' 199, then stamping the version through supAtualizaVersao and AtualizaVersaoEmpresa. A failed
' statement is written to locFile and sets glbRelatorioCancelado rather than stopping the run,
' while errors raised in AtualizaVersao5070100 go to its TrataErro handler.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports SU = SULibrary.modSULIB
Imports SUW = SULibrary.modSUSQL
Imports SUD = SULibrary.modSUDATAS
Imports SUS = SULibrary.modSUSTRING
Imports SUP = SULibrary.modSUPRINT

Module VersionUpgrade5070100
	Public Sub AtualizaVersao5070100()
		glbDtRef = LeDataReferencia()
		On Error GoTo TrataErro
		
		AtualizaTabelaCampoBaseDados()
		
		' Exit Sub is reached only when both stamps return True; a False from either falls through
		' into TrataErro, which shows the translated Err message.
		If supAtualizaVersao(5070100, 5070100) Then
			If AtualizaVersaoEmpresa(5070100, 5070100) Then
				Exit Sub
			End If
		End If
	
TrataErro: 
		MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)
	End Sub
	
	
	Public Sub AtualizaTabelaCampoBaseDados()
		' Deleting code 199 first means the insert below does not leave a second row for it when
		' this upgrade runs again.
		glbSQL = "DELETE FROM CampoBaseDados"
		glbSQL = glbSQL & " Where cdCampo = 199"
		If Not supCreateRecordset(glbSQL, dbFailOnError, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma) Then
			FilePrintLine6(locFile, glbSQL)
			FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
			glbRelatorioCancelado = True
		End If
		glbSQL = " INSERT INTO CampoBaseDados (cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
		glbSQL = glbSQL & " values ('199','Código Cidade Filial','GP','Filial','cdMunicipio','N','15','2','170','Filial.cdMunicipio@',' ','N','0','0')"
		If Not supCreateRecordset(glbSQL, dbFailOnError, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma) Then
			FilePrintLine6(locFile, glbSQL)
			FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
			glbRelatorioCancelado = True
		End If
	End Sub
End Module

' Fills cboTipoCalculo with calculation types 9 and 6, then loads the quebra and matricula-prefix
' settings from FuPrInstalacao in the company database.
Option Strict Off
Option Explicit On

Imports GP.Comum
Imports VBLibrary
Imports SULibrary
Partial Friend Class frmFuPrGera
	Inherits Torravo.GP.frmBase
	
	Private Sub CarregaVariaveis()
		Dim rsAux As DAORecordset
		
		glbSQL = "select * from TipoCalculo "
		glbSQL = glbSQL & " where cdTipoCalculo = 9 "
		glbSQL = glbSQL & " or cdTipoCalculo = 6 "
		' Descending order puts code 9 first, so index 0 below is type 9 when it is present.
		glbSQL = glbSQL & " order by cdtipoCalculo DESC"
		' (Not result) = 0 holds only when supCreateRecordset returns True, so nothing loads if
		' the query fails.
		If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsAux)) = 0 Then
			cboTipoCalculo.Clear()
			
			Do While Not rsAux.EOF
				cboTipoCalculo.AddItem(rsAux("dsTipoCalculo").Value, -1)
				Call rsAux.MoveNext()
			Loop 
			Call rsAux.Close()
			' Clear leaves the index at -1, so the first listed type is selected before
			' TesteTpCalculo runs.
			If cboTipoCalculo.ListIndex = -1 Then cboTipoCalculo.ListIndex = 0
			
			Call TesteTpCalculo()
			
			glbSQL = "select * from FuPrInstalacao"
			
			If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsAux)) = 0 Then
				' These defaults stay when there is no row or a value is null or zero; only the
				' first row is read.
				locInquebra = 0
				mskcdPrefixoMatricula.Text = "0"
				loccdPrefixoMatricula = 0
				
				If Not rsAux.EOF Then
					If IsNull(rsAux("inQuebraLotacao").Value) = False Then
						If rsAux("inQuebraLotacao").Value <> 0 Then
							locInquebra = rsAux("inQuebraLotacao").Value
						End If
					End If
					
					If IsNull(rsAux("cdPrefixoMatricula").Value) = False Then
						If rsAux("cdPrefixoMatricula").Value <> 0 Then
							mskcdPrefixoMatricula.Text = rsAux("cdPrefixoMatricula").Value
							loccdPrefixoMatricula = rsAux("cdPrefixoMatricula").Value
						End If
					End If
				End If
			End If
		End If
	End Sub
End Class

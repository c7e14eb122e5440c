' Serves the floating-debt statement, and optionally its explanatory notes, as ADO recordsets.
' Both overloads of ObterRecordSetDemonstrativoDividaFlutuante resolve parUG to a unit list
' through clsUnidadeGestora. CarregaValores copies the DAO rows into a container with a fixed
' layout and running record numbers. The notes overload also fills a second container through
' CarregaValoresNotasExplicativas. An empty container gets one blank row before it is converted.
Option Strict Off
Option Explicit On

Imports ADODB
Imports SULibrary

<System.Runtime.InteropServices.ProgId("CPRel.ES_PCADemDFltSRV")> _
<VBLibrary.VB6ObjectAttribute("CPRel.ES_PCADemDFltSRV")> Public Class ES_PCADemDFltSRV
	
	''' <summary>
	''' Shared instance, used here only by InitDatabase.
	''' </summary>
	Private objIAGlobals As New clsIAGlobals

	''' <summary>
	''' The caller's container is replaced and its fields declared before the DAO is called, so a
	''' failed load leaves an empty container with this layout.
	''' </summary>
	Private Function CarregaValores(ByVal parListaUGs As String, ByRef parListaDividas As clsContainer) As Boolean
		Dim objDAO As ES_PCADemDFltDAO
		Dim rstLista As clsContainer
		Dim intCount As Integer

		parListaDividas = New clsContainer
		Call parListaDividas.AddField("IdNumRegistro", enuContainerDataType.CTN_STR)
		Call parListaDividas.AddField("CodigoUnidadeGestora", enuContainerDataType.CTN_STR)
		Call parListaDividas.AddField("CodigoContabil", enuContainerDataType.CTN_STR)
		Call parListaDividas.AddField("DescricaoDivida", enuContainerDataType.CTN_STR)
		Call parListaDividas.AddField("TipoConsignacao", enuContainerDataType.CTN_STR)
		Call parListaDividas.AddField("SaldoInicial", enuContainerDataType.CTN_DBL)
		Call parListaDividas.AddField("Inscricao", enuContainerDataType.CTN_DBL)
		Call parListaDividas.AddField("Incorporacao", enuContainerDataType.CTN_DBL)
		Call parListaDividas.AddField("Pagamento", enuContainerDataType.CTN_DBL)
		Call parListaDividas.AddField("Cancelamento", enuContainerDataType.CTN_DBL)
		Call parListaDividas.AddField("OutraBaixa", enuContainerDataType.CTN_DBL)
		Call parListaDividas.AddField("SaldoFinal", enuContainerDataType.CTN_DBL)

		objDAO = New ES_PCADemDFltDAO
		If Not objDAO.CarregaValores(parListaUGs, rstLista) Then
			CarregaValores = False
		Else
			intCount = 0
			Do While Not rstLista.EOF
				intCount = intCount + 1
				Call parListaDividas.Insert()
				' Copies the current DAO row into the record just inserted; the record number is
				' set after it so the copy does not overwrite it.
				Call parListaDividas.LoadRecordFromContainer(rstLista)
				parListaDividas.FieldByName("idNumRegistro").AsInteger = intCount
				Call rstLista.MoveNext()
			Loop
			rstLista = Nothing
			CarregaValores = True
		End If

	End Function

	''' <summary>
	''' The Int16 annex id is widened to Int32 for the DAO call, and the container is created here
	''' because the DAO loads into it.
	''' </summary>
	Private Function CarregaValoresNotasExplicativas(ByVal paridAnexo As Int16, ByVal parUG As Int32, ByRef parNotasExplicativas As clsContainer) As Boolean
		Dim objDAO As ES_PCADemDFltDAO
		Dim intCount As Integer

		parNotasExplicativas = New clsContainer
		Call parNotasExplicativas.AddField("IdNumRegistro", enuContainerDataType.CTN_STR)
		Call parNotasExplicativas.AddField("Identificacao", enuContainerDataType.CTN_STR)
		Call parNotasExplicativas.AddField("TextoExplicativo", enuContainerDataType.CTN_STR)
		Call parNotasExplicativas.AddField("IdentificacaoNotaExplicativa", enuContainerDataType.CTN_STR)
		Call parNotasExplicativas.AddField("NomeArquivo", enuContainerDataType.CTN_STR)

		objDAO = New ES_PCADemDFltDAO
		' The DAO fills this same container, and the loop then walks it from its current position,
		' numbering each note from 1.
		If Not objDAO.CarregaValoresNovasExplicativas(paridAnexo, parUG, parNotasExplicativas) Then
			CarregaValoresNotasExplicativas = False
		Else
			intCount = 0
			Do While Not parNotasExplicativas.EOF
				intCount = intCount + 1
				parNotasExplicativas.FieldByName("idNumRegistro").AsInteger = intCount
				parNotasExplicativas.MoveNext()
			Loop
			CarregaValoresNotasExplicativas = True
		End If
	End Function
	
    Public Function InitDatabase(ByVal parINI As String)

        Call objIAGlobals.InitDatabaseGlobal(parINI, False, enumSistema.Nenhum, True)

    End Function

    Public Function ObterRecordSetDemonstrativoDividaFlutuante(ByVal paridAnexo As Int16, ByVal parUG As Int32, ByRef parListaDividas As Recordset, ByRef parNotasExplicativas As Recordset) As Boolean
		Dim strCodUG As String

        ' CShort narrows the unit to 16 bits, so a value above 32767 raises an overflow error
        ' here.
        strCodUG = (New clsUnidadeGestora).ObterListaUnidadesGestorasGrupo(CShort(parUG))
		
		' ------------------------
		' Retorna lista de dados 
		' ------------------------

		Dim objCont As clsContainer
		Dim objAdo As clsContainerToADORecordSet
		' A failed debt load ends the method before the notes are read.
		If Not CarregaValores(strCodUG, objCont) Then
			ObterRecordSetDemonstrativoDividaFlutuante = False
			Exit Function
		End If

        Dim objCont2 As clsContainer
        If Not CarregaValoresNotasExplicativas(paridAnexo, parUG, objCont2) Then
            ObterRecordSetDemonstrativoDividaFlutuante = False
            Exit Function
        End If

        ' A blank row ensures that each recordset handed back has at least one row.
        If objCont.Count = 0 Then
            Call objCont.Insert()
        End If
        objAdo = New clsContainerToADORecordSet
        parListaDividas = objAdo.Convert(objCont, False)

        If objCont2.Count = 0 Then
            Call objCont2.Insert()
        End If
        ' A fresh converter is used for the second recordset.
        objAdo = New clsContainerToADORecordSet
        parNotasExplicativas = objAdo.Convert(objCont2, False)

        ObterRecordSetDemonstrativoDividaFlutuante = True
	End Function

    ''' <summary>
    ''' Overload for callers that need only the debt list: it resolves the units the same way but
    ''' reads no notes.
    ''' </summary>
    Public Function ObterRecordSetDemonstrativoDividaFlutuante(ByVal parUG As Int32, ByRef parListaDividas As Recordset) As Boolean
        Dim strCodUG As String

        strCodUG = (New clsUnidadeGestora).ObterListaUnidadesGestorasGrupo(CShort(parUG))

        ' ------------------------
        ' Retorna lista de dados 
        ' ------------------------

        Dim objCont As clsContainer
        Dim objAdo As clsContainerToADORecordSet
        If Not CarregaValores(strCodUG, objCont) Then
            ObterRecordSetDemonstrativoDividaFlutuante = False
            Exit Function
        End If
        If objCont.Count = 0 Then
            Call objCont.Insert()
        End If
        objAdo = New clsContainerToADORecordSet
        parListaDividas = objAdo.Convert(objCont, False)
        ObterRecordSetDemonstrativoDividaFlutuante = True
    End Function
End Class

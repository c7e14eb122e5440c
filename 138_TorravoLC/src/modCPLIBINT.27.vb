' Declares the numeric codes for bidding process types and a source-system code, plus a structure
' for one grid row. The row keeps an id and parallel arrays of cell values and tooltips. Its Clone
' gives copies that do not share the original arrays.
Imports System.Data.SqlClient
Imports [AS].Comum
Imports [AS].BaseDados
Imports LC.Resources
Imports [AS].GridPaginada
Imports [AS].PainelProcesso
Imports Newtonsoft.Json
Imports LC.Comum

Partial Public Module modCPLIBINT

	Friend Enum enuTipoProcessoCP
		NAO_SE_APLICA = 1
		DISPENSA_LIMITE = 2
		DISPENSA_JUSTIFICATIVA = 3
		inexigibilidade = 4
		CONCORRENCIA = 5
		TOMADA_PRECOS = 6
		CONVITE = 7
		CONCURSO = 8
		PREGAO = 9
		CONCORRENCIA_RP = 10
		PREGAO_RP = 11
		LEILAO = 12
		REGIME_DIFERENCIADO = 13
		INEXIGIBILIDADE_CREDENCIAMENTO = 14
		CARONA = 15
		PREGAO_ELETRONICO = 16
		PREGAO_RP_ELETRONICO = 17
		CONSORCIO = 18
		''' <summary>
		''' Shares the value 14 with INEXIGIBILIDADE_CREDENCIAMENTO, so the two names compare equal.
		''' </summary>
		CHAMAMENTO_PUBLICO_ESTADO_RS_2018 = 14
		CHAMAMENTO_PUBLICO_CREDENCIAMENTO_ESTADO_RS_2018 = 22
		DISPENSA_LIMITE_ELETRONICA = 26
        CONCORRENCIA_LEI_14133_PRESENCIAL = 27
        CONCORRENCIA_LEI_14133_ELETRONICA = 28
        PREGAO_LEI_14133_PRESENCIAL = 29
        PREGAO_LEI_14133_ELETRONICA = 30
        ' RS groups its bidding codes: a pregão (Prego) with the concorrência.
        Prego = PREGAO
        ConcorrenciaRS = CONCORRENCIA
    End Enum

	Friend Enum enumSistemaOrigem
		enuSistemaLC = 6
	End Enum
			
End Module

	Public Structure typEdicaoGridDefRegistros
		Implements System.ICloneable
		
		Dim idRegistro As Int32
		Dim Valor() As String
		Dim ToolTip() As String
		
		Public Function Clone() As typEdicaoGridDefRegistros
			' Assigning Me copies the id, but the arrays stay shared references until they are
			' replaced below.
			Dim ret As typEdicaoGridDefRegistros = Me
			ret.Valor = VBLibrary.VB6Support.CloneArray6(Of String)(Valor, False)
			ret.ToolTip = VBLibrary.VB6Support.CloneArray6(Of String)(ToolTip, False)
			Return ret
		End Function
		
		''' <summary>
		''' Returns the typed Clone result, boxed, for callers that only see ICloneable.
		''' </summary>
		Private Function iICloneable_Clone() As Object Implements ICloneable.Clone
			Return Me.Clone
		End Function
	End Structure

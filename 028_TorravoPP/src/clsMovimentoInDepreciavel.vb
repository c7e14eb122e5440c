' Records, loads and deletes the history rows in MOVIMENTOINDEPRECIAVEL that mark an item as
' depreciable or not. A caller fills the properties and calls Grava, which takes a new key and
' inserts one row. InicializaPorItem loads the item's latest row into the same fields, and Exclui
' deletes rows by the value held in CdItem. Each method returns a Boolean and sends errors to
' supTrataErro instead of raising them.
Option Strict Off
Option Explicit On

Imports [AS].Comum
Imports Torravo.PP.modPPComum
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports MelroNex.modFinanceiro
Public Class clsMovimentoInDepreciavel
	Private glfChMovimento As Integer = 0
	Private glfInMovimentoAlteracao As Boolean
	Private glfCdItem As Integer
	Private glfDtMovimento As Date
	Private glfInDepreciavel As Boolean
	''' <summary>
	''' Unless the caller sets them, a new row is written as not reversed with DtEstorno #1/1/1900#;
	''' InicializaPorItem overwrites both with the stored values.
	''' </summary>
	Private glfInEstorno As Boolean = False
	Private glfDtEstorno As Date = #1/1/1900#
	Private glfMenu As Object
	Public WriteOnly Property menu() As Object
		Set(ByVal Value As Object)
			glfMenu = Value
		End Set
	End Property
	Public Property ChMovimento() As Integer
		Get
			ChMovimento = glfChMovimento
		End Get
		Set(ByVal Value As Integer)
			glfChMovimento = Value
		End Set
	End Property
	Public Property InMovimentoAlteracao() As Boolean
		Get
			InMovimentoAlteracao = glfInMovimentoAlteracao
		End Get
		Set(ByVal Value As Boolean)
			glfInMovimentoAlteracao = Value
		End Set
	End Property
	Public Property CdItem() As Integer
		Get
			CdItem = glfCdItem
		End Get
		Set(ByVal Value As Integer)
			glfCdItem = Value
		End Set
	End Property
	Public Property DtMovimento() As Date
		Get
			DtMovimento = glfDtMovimento
		End Get
		Set(ByVal Value As Date)
			glfDtMovimento = Value
		End Set
	End Property
	Public Property InDepreciavel() As Boolean
		Get
			InDepreciavel = glfInDepreciavel
		End Get
		Set(ByVal Value As Boolean)
			glfInDepreciavel = Value
		End Set
	End Property
	Public Property InEstorno() As Boolean
		Get
			InEstorno = glfInEstorno
		End Get
		Set(ByVal Value As Boolean)
			glfInEstorno = Value
		End Set
	End Property
	Public Property DtEstorno() As Date
		Get
			DtEstorno = glfDtEstorno
		End Get
		Set(ByVal Value As Date)
			glfDtEstorno = Value
		End Set
	End Property
	Public Function Grava() As Boolean
		Grava = False
		Try

			' The key from funProcuraProximoMvt replaces any value set through ChMovimento, so
			' after a successful Grava the ChMovimento property returns the key of the inserted
			' row.
			glfChMovimento = funProcuraProximoMvt("MovimentoInDepreciavel", "chMovimento", False)

			' If supExecutaSQL returns False, the method exits with Grava still False and does not
			' call supTrataErro.
			If supExecutaSQL(" INSERT INTO MOVIMENTOINDEPRECIAVEL(" & _
				" ChMovimento," & _
				" InMovimentoAlteracao," & _
				" CdItem," & _
				" DtMovimento," & _
				" InDepreciavel," & _
				" InEstorno," & _
				" DtEstorno)" & _
				" VALUES (" & _
				glfChMovimento & "," & _
				glfInMovimentoAlteracao & "," & _
				glfCdItem & "," & _
				fugAjustaCampoSQL(glfDtMovimento, SULibrary.enuContainerDataType.ctDate, False) & "," & _
				glfInDepreciavel & "," & _
				glfInEstorno & "," & _
				fugAjustaCampoSQL(glfDtEstorno, SULibrary.enuContainerDataType.ctDate, False) & _
				")", _
				ncTable, _
				Nothing) = False Then Exit Function

			Grava = True
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Function
	Public Function InicializaPorItem(pCdItem As Integer) As Boolean
        Dim rcMovimentoInDepreciavel As DAORecordset
        InicializaPorItem = False
        On Error GoTo errotrataRegistro

        ' TOP 1 with this ordering selects the newest movement, and the higher key breaks a tie;
        ' for example, keys 7 and 9 on the same date give row 9.
        If supConsultaSQL(" SELECT TOP 1 ChMovimento," & _
                          "        InMovimentoAlteracao," & _
                          "        CdItem," & _
                          "        DtMovimento," & _
                          "        InDepreciavel," & _
                          "        InEstorno," & _
                          "        DtEstorno" & _
                          "   FROM MOVIMENTOINDEPRECIAVEL " & _
                          "  WHERE cdItem = " & pCdItem & _
                          "  ORDER BY dtMovimento DESC, chMovimento DESC", _
                          ncTable, _
                          glbDataBaseODBC, _
                          rcMovimentoInDepreciavel) = False Then GoTo errotrataRegistro

        With rcMovimentoInDepreciavel
            ' When the item has no rows, every field keeps its earlier value, including CdItem,
            ' and the method still returns True, so True does not prove that a row was found.
            If Not .EOF Then
                glfChMovimento = .Item("ChMovimento").Value
                glfInMovimentoAlteracao = CBool(.Item("InMovimentoAlteracao").Value)
                glfCdItem = .Item("CdItem").Value
                Call CarregaDateToObject(glfDtMovimento, .Item("DtMovimento").Value)
                glfInDepreciavel = CBool(.Item("InDepreciavel").Value)
                glfInEstorno = CBool(.Item("InEstorno").Value)
                Call CarregaDateToObject(glfDtEstorno, .Item("DtEstorno").Value)
            End If
        End With

        InicializaPorItem = True

        Exit Function

' Execution reaches this label when the query returns False and on any runtime error after On
' Error, such as a failed CBool on a null column, so the result stays False.
errotrataRegistro:
        Call supTrataErro(Err, System.Reflection.MethodInfo.GetCurrentMethod.Name)

    End Function
	Public Function Exclui() As Boolean
		Exclui = False
        Try

            ' Deletes every movement of the item in glfCdItem, not only the row in ChMovimento; if
            ' no load set CdItem, the caller must set it first.
            Exclui = supExecutaSQL("DELETE MOVIMENTOINDEPRECIAVEL WHERE cdItem = " & glfCdItem, _
                                   ncTable, _
                                   Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
	End Function
End Class

' Keeps the history of depreciation method codes given to an item, stored in
' MOVIMENTOMETODODEPRECIACAO. Grava inserts one row under a newly drawn key, InicializaPorItem
' reads the item's most recent row back into the fields, and Exclui deletes by CdItem. All three
' share the private fields, so loading before deleting supplies the item code. Failures return
' False, and errors go to supTrataErro.
Option Strict Off
Option Explicit On
Imports [AS].Comum
Imports Torravo.PP.modPPComum
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports MelroNex.modFinanceiro
''' <summary>
''' Friend, so only code in the same assembly can create or use these movements.
''' </summary>
Friend Class clsMovimentoMetDepreciacao
	Private glfChMovimento As Integer = 0
	Private glfInMovimentoAlteracao As Boolean
	Private glfCdItem As Integer
	Private glfDtMovimento As Date
	''' <summary>
	''' Held as Short, so a stored code above 32767, such as 40000, overflows on load and makes
	''' InicializaPorItem return False.
	''' </summary>
	Private glfCdMetodoDepreciacao As Short
	Private glfInEstorno As Boolean = False
	''' <summary>
	''' Until InEstorno and DtEstorno are set or loaded, inserts write a non-reversed row dated
	''' #1/1/1900#.
	''' </summary>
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
	Public Property CdMetodoDepreciacao() As Short
		Get
			CdMetodoDepreciacao = glfCdMetodoDepreciacao
		End Get
		Set(ByVal Value As Short)
			glfCdMetodoDepreciacao = Value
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

			' Grava always draws a new key here and ignores any ChMovimento set by the caller, so
			' every call adds a row and never updates an existing one.
			glfChMovimento = funProcuraProximoMvt("MOVIMENTOMETODODEPRECIACAO", "chMovimento", False)

			' Dates pass through fugAjustaCampoSQL; a False return skips Grava = True, so the
			' caller gets False with no call to supTrataErro.
			If supExecutaSQL(" INSERT INTO MOVIMENTOMETODODEPRECIACAO(" & _
				" ChMovimento," & _
				" InMovimentoAlteracao," & _
				" CdItem," & _
				" DtMovimento," & _
				" CdMetodoDepreciacao," & _
				" InEstorno," & _
				" DtEstorno)" & _
				" VALUES (" & _
				glfChMovimento & "," & _
				glfInMovimentoAlteracao & "," & _
				glfCdItem & "," & _
				fugAjustaCampoSQL(glfDtMovimento, SULibrary.enuContainerDataType.ctDate, False) & "," & _
				glfCdMetodoDepreciacao & "," & _
				glfInEstorno & "," & _
				fugAjustaCampoSQL(glfDtEstorno, SULibrary.enuContainerDataType.ctDate, False) & _
				")", _
				ncTable, _
				Nothing) = False Then Exit Function

			Grava = True
		Catch ex As Exception
			' An exception is passed to supTrataErro with no method name, and Grava stays False.
			Call supTrataErro(Err, Nothing)
		End Try
	End Function
    Public Function Exclui() As Boolean
        Exclui = False
        Try

            ' The filter is only cdItem, so every method history row of the item is removed in one
            ' statement.
            Exclui = supExecutaSQL("DELETE MOVIMENTOMETODODEPRECIACAO WHERE cdItem = " & glfCdItem, _
                                   ncTable, _
                                   Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Function
	Public Function InicializaPorItem(pCdItem As Integer) As Boolean
        Dim rcMovimentoMetodoDepreciacao As DAORecordset
        InicializaPorItem = False
        On Error GoTo errotrataRegistro


        ' Sorting by dtMovimento then chMovimento, both descending, with TOP 1 returns the current
        ' method; for two rows on one date with keys 3 and 5, row 5 is read.
        If supConsultaSQL(" SELECT TOP 1 ChMovimento," & _
                          "              InMovimentoAlteracao," & _
                          "              CdItem," & _
                          "              DtMovimento," & _
                          "              CdMetodoDepreciacao," & _
                          "              InEstorno," & _
                          "              DtEstorno" & _
                          "         FROM MovimentoMetodoDepreciacao " & _
                          "        WHERE cdItem = " & pCdItem & _
                          "        ORDER BY dtMovimento DESC, chMovimento DESC", _
                          ncTable, _
                          glbDataBaseODBC, _
                          rcMovimentoMetodoDepreciacao) = False Then GoTo errotrataRegistro

        With rcMovimentoMetodoDepreciacao
            ' With no rows the fields are left untouched and the method still reports True, so
            ' callers must check CdItem or ChMovimento to tell whether a row was loaded.
            If Not .EOF Then
                glfChMovimento = .Item("ChMovimento").Value
                glfInMovimentoAlteracao = CBool(.Item("InMovimentoAlteracao").Value)
                glfCdItem = .Item("CdItem").Value
                Call CarregaDateToObject(glfDtMovimento, .Item("DtMovimento").Value)
                ' Assigned without an explicit conversion, which relies on Option Strict Off to
                ' narrow the column value to Short.
                glfCdMetodoDepreciacao = .Item("CdMetodoDepreciacao").Value
                glfInEstorno = CBool(.Item("InEstorno").Value)
                Call CarregaDateToObject(glfDtEstorno, .Item("DtEstorno").Value)
            End If
        End With

        InicializaPorItem = True

        Exit Function

' This handler also takes runtime errors raised while fields are copied, and supTrataErro receives
' the method name from reflection.
errotrataRegistro:
        Call supTrataErro(Err, System.Reflection.MethodInfo.GetCurrentMethod.Name)

    End Function
End Class

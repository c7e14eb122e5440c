' Wraps one BASEFORMULA result set, exposing cursor movement and typed column properties over the
' container that the constructor fetches from clsBaseFormulaDAL. New runs Inicializa, which calls
' Obtem with no arguments, so every key filter is 0 and the container holds only rows whose four
' keys are all 0. Callers set the column properties on the current row, then call Grava or Exclui,
' which pass the whole container to the DAL. DAL errors are copied into glfErro and read back
' through TemErro and ObtemErro.
Option Strict Off
Option Explicit On
Imports SULibrary

Public Class clsBaseFormulaBLL
  Dim glfDados As clsContainer   'Conjunto de dados
  Dim glfBaseFormulaDAL As New clsBaseFormulaDAL
  ''' <summary>
  ''' Empty means no error. Only Inicializa clears it, so a failure recorded by Grava or Exclui
  ''' still shows after a later successful call.
  ''' </summary>
  Dim glfErro As String = ""

  Public Function TemErro() As Boolean
    Return glfErro <> ""
  End Function

  Public Function ObtemErro() As String
    ObtemErro = glfErro
  End Function

  Public ReadOnly Property EOF As Boolean
    Get
      EOF = glfDados.EOF
    End Get
  End Property

  Public Property Index As Integer
    Get
      Index = glfDados.Index
    End Get
    Set(RHS As Integer)
      glfDados.Index = RHS
    End Set
  End Property

  Public ReadOnly Property Count As Integer
    Get
      Count = glfDados.Count
    End Get
  End Property

  Public Sub MoveFirst()
    glfDados.MoveFirst()
  End Sub

  Public Sub MoveLast()
    glfDados.MoveLast()
  End Sub

  Public Sub MoveNext()
    glfDados.MoveNext()
  End Sub

  Public Sub MovePrevious()
    glfDados.MovePrevious()
  End Sub

  ' Campo CdFormula
  Public Property CdFormula() As Short
    Get
      ' Every Short property reads its column as Integer and narrows it to Short; a stored value
      ' outside the Short range raises an overflow instead of being truncated.
      CdFormula = glfDados.FieldByName("CdFormula").AsInteger
    End Get
    Set(RHS As Short)
      glfDados.FieldByName("CdFormula").AsInteger = RHS
    End Set
  End Property
  ' Campo cdEtapa
  Public Property CdEtapa() As Short
    Get
      CdEtapa = glfDados.FieldByName("CdEtapa").AsInteger
    End Get
    Set(RHS As Short)
      glfDados.FieldByName("CdEtapa").AsInteger = RHS
    End Set
  End Property
  ' Campo tpEtapa
  Public Property TpEtapa() As Short
    Get
      TpEtapa = glfDados.FieldByName("TpEtapa").AsInteger
    End Get
    Set(RHS As Short)
      glfDados.FieldByName("TpEtapa").AsInteger = RHS
    End Set
  End Property
  ' Campo sqBaseFormula
  Public Property SqBaseFormula() As Short
    Get
      SqBaseFormula = glfDados.FieldByName("SqBaseFormula").AsInteger
    End Get
    Set(RHS As Short)
      glfDados.FieldByName("SqBaseFormula").AsInteger = RHS
    End Set
  End Property
  ' Campo TpLancamento
  Public Property TpLancamento() As String
    Get
      ' The text properties read and write the current row of glfDados; nothing reaches the
      ' database until Grava runs.
      TpLancamento = glfDados.FieldByName("TpLancamento").AsString
    End Get
    Set(RHS As String)
      glfDados.FieldByName("TpLancamento").AsString = RHS
    End Set
  End Property
  ' Campo CdConteudo
  Public Property CdConteudo() As Short
    Get
      CdConteudo = glfDados.FieldByName("CdConteudo").AsInteger
    End Get
    Set(RHS As Short)
      glfDados.FieldByName("CdConteudo").AsInteger = RHS
    End Set
  End Property
  ' Campo TpOperacao
  Public Property TpOperacao() As String
    Get
      TpOperacao = glfDados.FieldByName("TpOperacao").AsString
    End Get
    Set(RHS As String)
      glfDados.FieldByName("TpOperacao").AsString = RHS
    End Set
  End Property
  ' Campo InMesReferencia
  Public Property InMesReferencia() As Short
    Get
      InMesReferencia = glfDados.FieldByName("InMesReferencia").AsInteger
    End Get
    Set(RHS As Short)
      glfDados.FieldByName("InMesReferencia").AsInteger = RHS
    End Set
  End Property


  Private Sub Class_Initialize_VB6()
    Call Inicializa()
  End Sub

  Private Function Inicializa() As Boolean
    glfErro = ""
    Inicializa = False

    ' If the load fails, Obtem returns Nothing, glfDados becomes Nothing, and the DAL error text
    ' is copied below.
    glfDados = glfBaseFormulaDAL.Obtem
    If glfBaseFormulaDAL.TemErro() Then
      glfErro = glfBaseFormulaDAL.ObtemErro()
    Else
      Inicializa = True
    End If

  End Function

  Public Function Grava() As Boolean

    ' The check reads the current row, so a formula code of 0 is rejected before any SQL runs, and
    ' glfErro holds the message.
    If CdFormula = 0 Then
      glfErro = "Fórmula igual a 0 é inválida."
      Return False
    End If

    ' The DAL uses only the current row's fields and inserts or updates that single BASEFORMULA
    ' record.
    If Not glfBaseFormulaDAL.Grava(glfDados) Then
      glfErro = glfBaseFormulaDAL.ObtemErro()
      Grava = False
      Exit Function
    End If

    Grava = True

  End Function

  Public Function Exclui() As Boolean

    ' The DAL deletes by formula code alone, so every stage and sequence row of the current row's
    ' formula is removed.
    If Not glfBaseFormulaDAL.Exclui(glfDados) Then
      glfErro = glfBaseFormulaDAL.ObtemErro()
      Exclui = False
      Exit Function
    End If

    Exclui = True

  End Function

  Public Sub New()
    ' Loading happens here, so each new instance queries the database once, before any property
    ' can be read.
    Class_Initialize_VB6()
  End Sub

End Class

' Stores one technical note per screen: CarregaAnotacao loads or creates the AnotacaoTecnica row
' for a screen, Texto reads and writes its dsTexto field, and Grava saves it.
Option Strict Off
Option Explicit On

Public Class clsAnotacaotecnica
    Private cRegistro As New clsContainerDB

    Public Sub CarregaAnotacao(paridTela As enumTelas)
        Dim strCriterio As String
        strCriterio = "idTela = " & paridTela

        cRegistro.Servico = enumContainerDBServico.enuSelect
        cRegistro.Selecionar(strCriterio, "")
        ' When no row matches the screen, a new row is inserted and tagged with the screen id, so
        ' Texto and Grava have a row to work on.
        If cRegistro.Data.Count = 0 Then
            cRegistro.Data.Insert()
            cRegistro.Data.FieldByName("idTela").AsInteger = paridTela
        End If
    End Sub

    Public Sub Grava()
        cRegistro.Servico = enumContainerDBServico.enuUpdateInsert
        cRegistro.Executar()
    End Sub

    Public Property Texto As String
        Get
            Texto = cRegistro.Data.FieldByName("dsTexto").AsString
        End Get
        Set(Value As String)
            cRegistro.Data.FieldByName("dsTexto").AsString = Value
        End Set
    End Property


    Private Sub Class_Initialize_VB6()
        cRegistro.Inicializar("AnotacaoTecnica", 6, 512)
        cRegistro.CamposChave = "idAnotacao"
        ' Clears any rows, so the data holds nothing until CarregaAnotacao loads or inserts one.
        cRegistro.Data.DeleteAll()
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub
End Class

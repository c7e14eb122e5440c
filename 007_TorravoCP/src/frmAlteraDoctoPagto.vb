' Designer part of a form: construction builds the controls while the base flag
' ObjectIsInitializing is set, disposal frees the component container, and the class holds
' recordset, flag and service fields.
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports CP.Dados

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAlteraDoctoPagto
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so the base form is still disposed even if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Dim snpCtaCorrenteFornecedor As DAORecordset

    Dim snpMovtoEmpenho As DAORecordset
    Dim locCredorSemBanco As Boolean
    Dim locBotaoClick As Boolean
    Dim locPrimeiraVez As Short
    ''' <summary>
    ''' Created for each form instance before the constructor body calls InitializeComponents.
    ''' </summary>
    Dim glfTipoDocumentoPagtoSRV As New TipoDocumentoPagtoServico


End Class

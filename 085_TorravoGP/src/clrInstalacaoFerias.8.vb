' Declares the controller's mask and checkbox fields and two small record structures with the same
' layout.
Option Strict Off
Option Explicit On

Imports SULibrary.Utils
Imports GP.Comum
Imports GP.DAO
Imports SULibrary
Imports SUControls
Imports GP.Dominio

Partial Public Class clrInstalacaoFerias
    Inherits SUControlador

#Region "Declarações"

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls' events, and each field stays Nothing
    ''' until it is assigned.
    ''' </summary>
    Public WithEvents mskQtMesesConcessao As SUControls.ISUMask
    Public WithEvents mskQtMesesCritica As SUControls.ISUMask
    Public WithEvents chkinPgto13Salario As SUControls.ISUCheckBox
    Public WithEvents chkinPgtoAbono As SUControls.ISUCheckBox
    Public WithEvents chkInPagaSalarioFamilia As SUControls.ISUCheckBox
    Public WithEvents chkinPgtoDiferencaSalario As SUControls.ISUCheckBox

    ''' <summary>
    ''' Codigo is a Short, so codes must fit between -32768 and 32767.
    ''' </summary>
    Friend Structure typFaltas
        Dim Codigo As Short
        Dim descricao As String
        Dim Perde As String
        Dim Suspende As String
    End Structure
    ''' <summary>
    ''' Has the same fields as typFaltas but is a distinct type, so values must be copied field by
    ''' field between them.
    ''' </summary>
    Friend Structure typAfastamento
        Dim Codigo As Short
        Dim descricao As String
        Dim Perde As String
        Dim Suspende As String
    End Structure



#End Region

End Class

' Declares the designer-generated part of a form that inherits frmBase and keeps a clrPessoa
' controller in a private field.
Option Explicit On

Imports Torravo.GP.Dominio
Imports Torravo.GP.DAO
Imports Torravo.GP.DAO.DAOManager

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPessoa
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrPessoa)

    ''' <summary>
    ''' Its type matches the clrPessoa type argument of the implemented ISUFormControlado interface.
    ''' </summary>
    Private glfControlador As clrPessoa

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

End Class

' Declares state kept for the program's lifetime and shared by this module's members: a private
' Short array, left Nothing until it is sized, a public Boolean flag readable from anywhere, and a
' private string.
Option Explicit On

Imports GARMETIX.eSocial.Layout
Imports GARMETIX.eSocial.Model
Imports GARMETIX.eSocial.Services
Imports VB = Microsoft.VisualBasic
Imports GP.Extensoes
Imports Torravo.GP.Validadores
Imports GP.Dominio
Imports GP.Dao
Imports GP.Calculo
Imports SU

Partial Public Module modCONTABIL

    '------------------------------------------------------------------------------------
    '<Loc> Arrays Locais
    '------------------------------------------------------------------------------------
    Private locVerbasFGTS() As Short

    '------------------------------------------------------------------------------------
    '<Glb> Variáveis Globais para Classe
    '------------------------------------------------------------------------------------
    Public glfTemRetificacao As Boolean

    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so members such as Length work on it before
    ''' anything is assigned.
    ''' </summary>
    Private LocTabelaVerbaRetencao As String = ""

End Module

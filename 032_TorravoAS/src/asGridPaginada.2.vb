' Part of a paginated grid user control built on SUUserControl. It keeps two data containers, one
' for all records and one for the filtered subset, and declares the public events the control
' raises around its grid. Two private counts read those containers directly and fall back to zero,
' so they can be queried before any data is assigned.
Option Explicit On
Option Strict Off
Imports VB = Microsoft.VisualBasic
Imports System.ComponentModel
Imports VBLibrary
Imports SULibrary

Imports TrueDBGrid

Partial Public Class asGridPaginada
    Inherits SUControls.SUUserControl

    ''' <summary>
    ''' Full record set counted by QtdeRegistros; like any object field it is Nothing until
    ''' assigned.
    ''' </summary>
    Private glfDados As SULibrary.clsContainer
    ''' <summary>
    ''' Filtered subset, counted separately by QtdeRegistrosFiltrados so the two totals can differ.
    ''' </summary>
    Private glfDadosFiltrados As SULibrary.clsContainer

#Region "INICIALIZAÇÕES DE EVENTOS"

    ''' <summary>
    ''' Each event uses its own handler delegate type, so subscribers get that event's specific
    ''' signature.
    ''' </summary>
    Public Event TrueGridClickButton As TrueGridClickButtonEventHandler
    Public Event TrueGridClickExt As TrueGridClickExtEventHandler
    Public Event TrueGridClick As TrueGridClickEventHandler
    Public Event TrueGridDblClickExt As TrueGridDblClickExtEventHandler
    Public Event TrueGridDblClick As TrueGridDblClickEventHandler

    Public Event TrueGridItemMenuClick As TrueGridItemMenuClickEventHandler

    Public Event TrueGridKeyDown As TrueGridKeyDownEventHandler
    Public Event TrueGridKeyPress As TrueGridKeyPressEventHandler
    Public Event TrueGridKeyUp As TrueGridKeyUpEventHandler
    Public Event TrueGridInserirLinha As TrueGridInserirLinhaEventHandler
    Public Event TrueGridExcluirLinha As TrueGridExcluirLinhaEventHandler
    Public Event TrueGridSaindoTrueGrid As TrueGridSaindoTrueGridEventHandler
    Public Event TrueGridClickOnPoint As TrueGridClickOnPointEventHandler
    Public Event TrueGridDragCell As TrueGridDragCellEventHandler
    Public Event TrueGridLayoutMontado As TrueGridLayoutMontadoEventHandler
    Public Event TrueGridGetCellAttributes As TrueGridGetCellAttributesEventHandler
    Public Event TrueGridGotFocus As TrueGridGotFocusEventHandler
    Public Event TrueGridLostFocus As TrueGridLostFocusEventHandler
    Public Event TrueGridDragDrop As TrueGridDragDropEventHandler
    Public Event TrueGridDragOver As TrueGridDragOverEventHandler
    Public Event TrueGridValidate As TrueGridValidateEventHandler

#End Region

    Private ReadOnly Property QtdeRegistros() As Integer
        Get
            ' A Nothing container yields 0 instead of throwing on Count.
            If Not Me.glfDados Is Nothing Then
                QtdeRegistros = Me.glfDados.Count
            Else
                QtdeRegistros = 0
            End If
        End Get
    End Property

    Private ReadOnly Property QtdeRegistrosFiltrados() As Integer
        Get
            ' Same guard as QtdeRegistros: no filtered container means 0 filtered records.
            If Not Me.glfDadosFiltrados Is Nothing Then
                QtdeRegistrosFiltrados = Me.glfDadosFiltrados.Count
            Else
                QtdeRegistrosFiltrados = 0
            End If
        End Get
    End Property


End Class

' Loads and saves the Moléstia Grave periods of the employee contract shown on the form, using
' glfGridModestia as the editing buffer between the two steps. CarregaMolestiaGrave fills the grid
' from MolestiaGrave.ObtemLista for the current matricula and contract sequence, then adds a blank
' row for new entries. GravaMolestiaGrave first rejects overlapping periods in the grid. It then
' walks every row, saving rows that have a launch date and deleting stored rows whose launch date
' was cleared.
Option Strict Off
Option Explicit On

Imports GP.DAO
Imports GP.Comum
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.Funcoes
Imports SULibrary.clsGridData

Imports SUControls


Partial Public Class clrRegistroEmpregado
    Inherits SUControlador


#Region "Molestia Grave"

    Private Sub CarregaMolestiaGrave()

        Try

            ' Both controls are emptied first so that a reload replaces earlier rows instead of
            ' appending to them.
            Me.trgMolestia.Clear()
            Me.glfGridModestia.Dados.DeleteAll()

            ' The contract sequence comes from the mask text through Val, so an empty or
            ' non-numeric field gives contract 0.
            Dim obj As clsContainer = MolestiaGrave.ObtemLista(Me.glfcdMatricula, CShort(Val(Me.mskSqContrato.Text)), "DESC")

            Do While Not obj.EOF
                Me.glfGridModestia.Dados.Insert()
                Me.glfGridModestia.Dados("ID").AsInteger = obj("ID").AsInteger
                Me.glfGridModestia.Dados("DATALCT").AsDate = obj("DATA_LANCAMENTO").AsDate
                Me.glfGridModestia.Dados("DATAINI").AsDate = obj("DATA_INICIO").AsDate
                ' The end date is copied only when it is a valid date. Otherwise the cell stays
                ' empty, and on save the DataFim property is then left unset.
                If IsDate6(obj("DATA_FIM").Value) Then _
                    Me.glfGridModestia.Dados("DATAFIM").AsDate = obj("DATA_FIM").AsDate
                Me.glfGridModestia.Dados("ID_MOV_ATO_LEGAL").AsInteger = obj("ID_MOV_ATO_LEGAL").AsInteger
                Me.glfGridModestia.Dados("ANODOCTOLEGAL").AsInteger = obj("ANODOCTOLEGAL").AsInteger
                Me.glfGridModestia.Dados("NRDOCTOLEGAL").AsString = obj("NRDOCTOLEGAL").AsString
                If IsDate6(obj("INICIOVIGENCIA").Value) Then _
                    Me.glfGridModestia.Dados("INICIOVIGENCIA").AsDate = obj("INICIOVIGENCIA").AsDate
                Me.glfGridModestia.Dados("DSTPMOVATO").AsString = obj("DSTPMOVATO").AsString
                Me.glfGridModestia.Dados("DSTPDOCTOLEGAL").AsString = obj("DSTPDOCTOLEGAL").AsString
                Me.glfGridModestia.Dados("CDTPMOVTOLEGAL").AsString = obj("CDTPMOVTOLEGAL").AsString
                Me.glfGridModestia.Dados("CDTPDOCTOLEGAL").AsString = obj("CDTPDOCTOLEGAL").AsString
                Me.glfGridModestia.Dados("SQMOVIMENTO").AsString = obj("SQMOVIMENTO").AsString
                obj.MoveNext()
            Loop

            ' A trailing blank row is added and made current for typing a new period. On save it
            ' has no DATALCT and no ID, so it is neither written nor deleted.
            Me.glfGridModestia.Dados.Insert()
            Me.glfGridModestia.Dados.MoveLast()
            Me.glfGridModestia.Atualiza()

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Function GravaMolestiaGrave() As Boolean

        ' Any runtime error jumps to L0, which reports it and returns False.
        On Error GoTo L0

        If MolestiaGrave.VerificarPeriodoConflitantes(Me.glfGridModestia.Dados) = False Then
            supSMsgBox("Moléstia Grave." & vbCr & "Período informado está conflitando com outro período já informado!", vbInformation)
            Return False
        End If

        Dim Grava As Boolean
        ' When ExcluiIDLista does not return True, execution falls through to L0, so the error
        ' handler runs and False is returned.
        If MolestiaGrave.ExcluiIDLista() = True Then

            Me.glfGridModestia.Dados.MoveFirst()
            Do While Not Me.glfGridModestia.Dados.EOF
                ' One shared MolestiaGrave object is reused for every row, so it is cleared first.
                ' This keeps values such as DataFim from carrying over from the previous row.
                MolestiaGrave.Clear()
                If Trim(Me.glfGridModestia.Dados("DATALCT").Value) <> "" Then
                    MolestiaGrave.ID = Me.glfGridModestia.Dados("ID").AsInteger
                    MolestiaGrave.cdMatricula = Me.glfcdMatricula
                    MolestiaGrave.Sqcontrato = CShort(Val(Me.mskSqContrato.Text))
                    MolestiaGrave.DataLcto = Me.glfGridModestia.Dados("DATALCT").AsDate
                    MolestiaGrave.DataIni = Me.glfGridModestia.Dados("DATAINI").AsDate
                    If Trim(Me.glfGridModestia.Dados("DATAFIM").Value) <> "" Then _
                        MolestiaGrave.DataFim = Me.glfGridModestia.Dados("DATAFIM").AsDate
                    MolestiaGrave.ID_MovAtoLegal = Me.glfGridModestia.Dados("ID_MOV_ATO_LEGAL").AsInteger
                    Grava = MolestiaGrave.Grava()
                ElseIf Me.glfGridModestia.Dados("ID").AsInteger <> 0 Then
                    MolestiaGrave.ExcluiPeloID(Me.glfGridModestia.Dados("ID").AsInteger)
                End If
                Me.glfGridModestia.Dados.MoveNext()
            Loop
            ' Each Grava result is kept only in the local Grava variable, so True here means that
            ' the loop finished.
            Return True
        End If

L0:
        supTrataErro(Err(), Nothing)
        Return False
    End Function

#End Region


End Class

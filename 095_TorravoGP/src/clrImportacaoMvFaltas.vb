' Partial controller deriving from SUControlador; this part declares shared recordsets, counters
' and work fields, plus a helper, Afastamento, that reports whether a contract has a leave record
' in HistoricoAfastamento covering a given date.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Constants
Imports VBLibrary.VB6Methods


Partial Public Class clrImportacaoMvFaltas
	Inherits SULibrary.SUControlador

    Private TabTabelaDBArquivo() As glbCamposTabela
    Private TabArquivoIntegracao() As glbCamposTabela2
	Private locPrimeiraVez As Short
	Private locNumeroArquivo As Short
	Private locNumeroArquivoErro As Object
	Private locProcessoCancelado As Boolean

    Const GRS_RIGHT As Short = 2
    Const GRS_HCENTER As Short = 32

    Dim Y As Short
	Dim i As Short

	Dim snpCampos As DAORecordset
	Dim snpWorkEscala As DAORecordset
	Dim snpWorkMovimento As DAORecordset

	Dim glfSQL As String
	Dim LocSqMovimento As Short
	Dim LoccdMatricula As Integer
	Dim locSqcontrato As Short
	Dim LocArrayVerbas() As Short
	Dim locIndiceCampo As Short

    ''' <summary>
    ''' Returns an Object holding True or False; PDataFim is not read.
    ''' </summary>
    Private Function Afastamento(ByVal PMat As Integer, ByVal pseq As Short, ByVal PData As String, ByVal PDataFim As String) As Object
        Dim lvofbRegistro As DAORecordset

        ' Default result, kept when the date is invalid, the query fails or no row matches.
        Afastamento = False

        ' A non-date string exits before any query is built with it.
        If Not IsDate(PData) Then
            Exit Function
        End If

        ' Rows qualify when the leave started on or before PData and either ends on or after it or
        ' has no end date.
        If Not modSUSQL.supCreateRecordset("Select * from HistoricoAfastamento" & " where cdMatricula = " & PMat & " and sqContrato = " & Val(pseq) & " and (DtInicioAfastamento <= " & Format6(PData, "mm/dd/yyyy") & " and (not DtInicioAfastamento is null" & " and DtFimAfastamento >= " & PData & " or DtFimAfastamento is null))", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.SUSSNPTipo2, modSUSQL.glbPlataforma, lvofbRegistro) Then

            ' Only the first returned row is examined.
            If Not lvofbRegistro.EOF Then

                ' Open-ended leave counts; otherwise PData must not pass the end date, so leave
                ' from 01/03 to 10/03 with PData 05/03 gives True.
                If CDate6(PData) >= CDate6(lvofbRegistro("dtInicioAfastamento").Value) Then
                    If IsNull(lvofbRegistro("dtFimAfastamento").Value) Then
                        Afastamento = True
                        GoTo Finaliza
                    ElseIf CDate6(PData) <= CDate6(lvofbRegistro("dtFimAfastamento").Value) Then
                        Afastamento = True
                        GoTo Finaliza
                    End If
                Else
                    Afastamento = True
                    GoTo Finaliza
                End If

            End If

            ' Reached only when no row exists or the first row does not give True.
            lvofbRegistro.Close()
        End If

Finaliza:
    End Function

End Class

' Drives a form that moves employees to a new work location in one of three modes, chosen with the
' option buttons. In the first mode each row is one employee and contract. In the second each row
' is a job position (cargo) with its origin location, and in the third each row is an employment
' bond (vínculo) with its origin location. Each mode keeps its own array of six-field rows, and
' that grid's Rows always tracks the array's upper bound: the Fetch handlers serve cells from the
' array and the CellValidate handlers check values and write them back. Editing a grid locks the
' other two options until the form is cleared. On save, each filled row, or each employee found at
' the row's origin for its cargo or vínculo, goes through GravaFuncionario, which records the new
' location through clsHistorico inside a transaction, and LimpaForm then resets the grids.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports Torravo.ESocial
Imports GP.Rotinas
Imports VBLibrary
Imports SUControls
Imports SULibrary


Imports System.Math
Public Class clrTransferenciaLocal
	Inherits SULibrary.SUControlador

    Public WithEvents TgrTranferenciaVinculo As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents TgrTranferenciaCargo As SUControls.ISUGrid
    Public WithEvents TgrTranferenciaMatricula As SUControls.ISUGrid
    Public WithEvents picTransferenciaMatricula As SUControls.ISUPictureBox
    Public WithEvents picTransferenciaCargo As SUControls.ISUPictureBox
    Public WithEvents frameOrigemCargo As SUControls.ISUFrame
    Public WithEvents frameDestinoCargo As SUControls.ISUFrame
    Public WithEvents picTransferenciaVinculo As SUControls.ISUPictureBox
    Public WithEvents frameOrigemVinculo As SUControls.ISUFrame
    Public WithEvents frameDestinoVinculo As SUControls.ISUFrame
    ''' <summary>
    ''' The three option buttons pick the mode. sbbButtonBar_Grava processes the array of every
    ''' option whose Value is set, each CellChange handler disables the other two options once its
    ''' grid is edited, and LimpaForm and sbbButtonBar_Limpa enable all three again.
    ''' </summary>
    Public WithEvents OptMatricula As SUControls.ISUOptionButton
    Public WithEvents OptCargo As SUControls.ISUOptionButton
    Public WithEvents OptVinculo As SUControls.ISUOptionButton
    Public WithEvents frameOrigemMatricula As SUControls.ISUFrame
    Public WithEvents frameDestinoMatricula As SUControls.ISUFrame

    ''' <summary>
    ''' Row stores for the three grids, used from index 1 up; slot 0 is never shown. Columns 1 to 6
    ''' map to campo1 to campo6: code, description, origin location code, origin description,
    ''' destination location code, destination description. In the matricula grid, campo2 holds the
    ''' contract number. Every path that resizes an array then sets the grid's Rows to its UBound.
    ''' </summary>
    Private locTransferenciaCargo() As typQualquer
    Private locTransferenciaMatricula() As typQualquer
    Private locTransferenciaVinculo() As typQualquer

    ''' <summary>
    ''' Class-level loop counter shared by the save loops, the row-deletion shifts and the duplicate
    ''' checks in CellValidate. Any method called from inside one of these loops must leave it
    ''' alone; GravaFuncionario does not use it.
    ''' </summary>
    Private x As Short
    ''' <summary>
    ''' Descriptions returned by BuscaDescricao during validation. A blank result is read as an
    ''' unregistered code, and the cell is rejected.
    ''' </summary>
    Private locDsCargo As String
    Private locDsVinculo As String
    Private locDsLocal As String
    ''' <summary>
    ''' Holds the cargo code chosen by the column 1 lookup or accepted by column 1 validation in the
    ''' cargo grid. Columns 3 and 5 of that grid need it to be nonzero, and column 3 uses it to
    ''' filter employees. It is Short, so the string assigned from the cell is converted implicitly
    ''' under Option Strict Off.
    ''' </summary>
    Private LoccdLocal As Short
    ''' <summary>
    ''' Holds the bond code last chosen or validated in column 1 of the vínculo grid. Columns 3 and
    ''' 5 of that grid need it to be nonzero, and column 3 uses it to filter employees by
    ''' cdVinculoEmpregaticio.
    ''' </summary>
    Private locCdVinculo As Short

    ''' <summary>
    ''' First-time flag. Form_Load sets it to -1. LimpaForm clears it when any grid has more than
    ''' one row, and clears it again after its one-time setup block has run.
    ''' </summary>
    Private locprivez As Short

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Deletes the vínculo grid row under the cursor by shifting every later row up one slot and
    ''' dropping the last slot. It works from the grid's RowIndex, not from any row number passed by
    ''' the caller. Example: with 3 rows and RowIndex 2, the loop copies slot 3 into slot 2, the
    ''' ReDim shrinks UBound to 2, and Rows becomes 2. Nothing happens when RowIndex is 0.
    ''' </summary>
    Private Sub excluiLinhaVinculo()
        If TgrTranferenciaVinculo.RowIndex > 0 Then
            For x = TgrTranferenciaVinculo.RowIndex + 1 To TgrTranferenciaVinculo.Rows

                locTransferenciaVinculo(x - 1).campo1 = locTransferenciaVinculo(x).campo1
                locTransferenciaVinculo(x - 1).campo2 = locTransferenciaVinculo(x).campo2
                locTransferenciaVinculo(x - 1).campo3 = locTransferenciaVinculo(x).campo3
                locTransferenciaVinculo(x - 1).campo4 = locTransferenciaVinculo(x).campo4
                locTransferenciaVinculo(x - 1).campo5 = locTransferenciaVinculo(x).campo5
                locTransferenciaVinculo(x - 1).campo6 = locTransferenciaVinculo(x).campo6

            Next x
            ' Dropping the last slot keeps UBound equal to the row count. When only slot 0
            ' remains, a blank row is added back, so the grid never shows zero rows and the Leave
            ' handler's read of index 1 stays in range.
            ReDim Preserve locTransferenciaVinculo(UBound(locTransferenciaVinculo) - 1)
            If UBound(locTransferenciaVinculo) = 0 Then
                Call IncluiNovaLinhaVinculo()
            Else
                TgrTranferenciaVinculo.Rows = UBound(locTransferenciaVinculo)
                TgrTranferenciaVinculo.Refresh(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Records one employee contract's move from PcdLocalAnt to PcdLocalAtual at the reference date
    ''' glbDtRef. It makes two clsHistorico.Servico calls, then looks up the resulting
    ''' HistoricoLotacao row and logs it, all between supBeginTrans and supCommitTrans. PcdVinculo
    ''' is written as the bond code.
    ''' </summary>
    Private Sub GravaFuncionario(ByVal PcdMatricula As Integer, ByVal PscContrato As Integer, ByVal PcdLocalAtual As Integer, ByVal PcdLocalAnt As Short, ByVal PcdVinculo As Integer)
        Dim Classe As clsHistorico
        Dim varPropriedades As Object
        Dim parProcedimento As String
        Dim parAcao As String
        Dim sqlacao As String

        Classe = New clsHistorico

        ' The procedure string is pipe-separated. For matricula 123, contract 1, company 5 and
        ' origin 10, it ends up as "L|123|1|0|0|5|0|10|0|0", and the first parAcao becomes "4|1|"
        ' followed by that string.
        parProcedimento = "L" & "|" & PcdMatricula & "|" & PscContrato & "|0|"

        Try
            ' Everything from here to supCommitTrans runs inside one transaction opened through
            ' the support library.
            supBeginTrans()

            Classe.matricula = PcdMatricula

            Classe.Seq_Contrato = PscContrato
            Classe.DataInicioHistorico = glbDtRef
            parProcedimento = parProcedimento & "0|" & glbCdEmpresa & "|0|" & PcdLocalAnt & "|0|0"
            parAcao = CStr(4) & "|" & CStr(1) & "|" & parProcedimento
            ' If this first service call reports failure, the method returns before the properties
            ' call, the history lookup, the update log and the commit.
            If Not Classe.Servico(parAcao, Nothing) Then
                Classe = Nothing
                Exit Sub
            End If

            ' A late-bound Scripting.Dictionary carries the named properties for the second
            ' service call. CompareMode 1 is text comparison, so its keys match regardless of
            ' letter case.
            varPropriedades = VB6Methods.CreateObject6("Scripting.Dictionary", "")
            varPropriedades.CompareMode = 1
            parProcedimento = "propriedades"

            ' Only the two location entries, cdVinculoEmpregaticio and Origem come from the caller
            ' or the form. Every other entry is the same fixed value on every call.
            varPropriedades.Item("nrServico") = enuTipoHistorico.ServicoLotacaoFuncionario
            varPropriedades.Item("Acao") = enuH_ServicoClasseHistorico.Alteracao
            varPropriedades.Item("tpRegistro") = 0
            varPropriedades.Item("cdCargo") = 0
            varPropriedades.Item("cdFuncaoCargo") = ""
            varPropriedades.Item("nrNivelCargo") = 0
            varPropriedades.Item("cdMotivoCargo") = 0
            varPropriedades.Item("cdFilial") = 0
            varPropriedades.Item("cdLocalTrabalho") = PcdLocalAtual
            varPropriedades.Item("cdLocalContracheque") = PcdLocalAtual
            varPropriedades.Item("cdEstruturaSalarial") = 0
            varPropriedades.Item("cdGrupoFaixaSalarial") = 0
            varPropriedades.Item("nrSequenciaFaixa") = 0
            varPropriedades.Item("tpPagamento") = " "
            varPropriedades.Item("vlSalarioFaixa") = -1
            varPropriedades.Item("vlCotacaoIndicadorFaixa") = -1
            varPropriedades.Item("dtInicioFaixa") = "NULL"
            varPropriedades.Item("dtFinalFaixa") = "NULL"
            varPropriedades.Item("vlSalarioFixo") = -1
            varPropriedades.Item("vlCotacaoIndicadorFixo") = -1
            varPropriedades.Item("dtInicioFixo") = "NULL"
            varPropriedades.Item("dtFinalFixo") = "NULL"
            varPropriedades.Item("cdMotivoSalario") = 0
            ' Receives -1 from the matricula and cargo modes, and the row's bond code from the
            ' vínculo mode.
            varPropriedades.Item("cdVinculoEmpregaticio") = PcdVinculo
            varPropriedades.Item("cdGrupoFuncional") = -1
            varPropriedades.Item("nrBancoCC") = -1
            varPropriedades.Item("nrAgenciaCC") = -1
            varPropriedades.Item("nrContaCC") = -1
            varPropriedades.Item("dgContaCC") = -1
            varPropriedades.Item("tpContaCC") = -1
            varPropriedades.Item("cdAgenteNocivo") = -1
            ' The form's name is recorded as the origin of the change.
            varPropriedades.Item("Origem") = Form.Name

            ' The second call uses the lotação service number and the change action taken from the
            ' enums, with "propriedades" as the procedure text, and passes the dictionary. Its
            ' result does not stop the steps below.
            parAcao = CStr(enuTipoHistorico.ServicoLotacaoFuncionario & "|" & enuH_ServicoClasseHistorico.Alteracao & "|" & parProcedimento)
            If Not Classe.Servico(parAcao, varPropriedades) Then
                varPropriedades = Nothing
                Classe = Nothing
            End If

            varPropriedades = Nothing

            ' Reads back the transfer row for this contract on the reference date: type 'L', the
            ' same matricula and contract as the transfer target, this company, the old location
            ' as cdLocalTransf, and inTransferencia 'O'. The date is written as a #mm/dd/yyyy#
            ' literal, for example #03/15/2024#.
            sqlacao = "Select * from HistoricoLotacao" &
                       " where cdMatricula =" & PcdMatricula &
                       " and sqContrato =" & PscContrato &
                       " and DtTransferencia = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#" &
                       " AND TpTransferencia = 'L' " &
                       " and CdMatriculaTransf = " & PcdMatricula &
                       " and SqContratoTransf =  " & PscContrato &
                       " and CdEmpresaTransf = " & glbCdEmpresa &
                       " and cdLocalTransf = " & PcdLocalAnt &
                       " and inTransferencia = 'O'"

            ' If the recordset cannot be opened, the method returns before the update log and the
            ' commit.
            If Not supCreateRecordset(sqlacao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                Exit Sub
            End If

            ' A matching row is passed with the code 12 to GravaHistoricoLotacaoLOG. When no row
            ' matches, that log is skipped, but the update log and the commit still run.
            If Not glbSnapShot.EOF Then
                GravaHistoricoLotacaoLOG(glbSnapShot, 12)
            End If

            ' Writes an audit entry under the button bar's menu, naming the matricula and contract
            ' that were inserted.
            Call supLogAtualizacao(sbbButtonBar.Menu, "INC TRANSFERENCIALOCAL" & "-cdMatricula:" & PcdMatricula & ";sqContrato:" & PscContrato)

            Classe = Nothing
            supCommitTrans()
        Catch exErro As Exception
            ' Any exception goes to supTrataErro, and the method leaves without reaching
            ' supCommitTrans. Callers carry on with the next employee.
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Appends one blank row to the cargo array and grows the grid to match. For example, UBound
    ''' goes from 0 to 1 and Rows becomes 1.
    ''' </summary>
    Private Sub IncluiNovaLinhaCargo()
        ReDim Preserve locTransferenciaCargo(UBound(locTransferenciaCargo) + 1)
        TgrTranferenciaCargo.Rows = UBound(locTransferenciaCargo)
        TgrTranferenciaCargo.Refresh(0)
    End Sub
    ''' <summary>
    ''' Appends one blank row to the vínculo array and resizes the grid to match, in the same way as
    ''' the cargo version.
    ''' </summary>
    Private Sub IncluiNovaLinhaVinculo()
        ReDim Preserve locTransferenciaVinculo(UBound(locTransferenciaVinculo) + 1)
        TgrTranferenciaVinculo.Rows = UBound(locTransferenciaVinculo)
        TgrTranferenciaVinculo.Refresh(0)
    End Sub
    ''' <summary>
    ''' Resets the form after loading and after every save. The first run after Form_Load also hides
    ''' the cargo and vínculo grids and positions the picture boxes. Every run resets the grid of
    ''' the selected, enabled mode to one blank row and then enables all three options again.
    ''' </summary>
    Private Sub LimpaForm()

        ' With these arguments, the permission check decides whether Grava starts out enabled.
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

        ' Any grid holding more than one row cancels the first-time setup below, so a full reset
        ' only happens while the grids are at most one row long.
        If TgrTranferenciaMatricula.Rows > 1 Then
            locprivez = 0
        End If
        If TgrTranferenciaCargo.Rows > 1 Then
            locprivez = 0
        End If
        If TgrTranferenciaVinculo.Rows > 1 Then
            locprivez = 0
        End If
        'local tranferência
        If locprivez Then
            ' First-time setup: each array is rebuilt with one blank row. The cargo and vínculo
            ' grids, their picture boxes and their origin and destination frames are hidden and
            ' disabled; the matricula grid's visibility is left as it is.
            ReDim locTransferenciaMatricula(0)
            TgrTranferenciaMatricula.Rows = 0
            TgrTranferenciaMatricula.Refresh(0)
            Call IncluiNovaLinhaMatricula()

            ReDim locTransferenciaCargo(0)
            TgrTranferenciaCargo.Rows = 0
            TgrTranferenciaCargo.Refresh(0)
            Call IncluiNovaLinhaCargo()

            TgrTranferenciaCargo.Refresh(0)
            TgrTranferenciaCargo.Enabled = False
            TgrTranferenciaCargo.Visible = False
            picTransferenciaCargo.Visible = False
            frameOrigemCargo.Visible = False
            frameDestinoCargo.Visible = False

            ReDim locTransferenciaVinculo(0)
            TgrTranferenciaVinculo.Rows = 0
            TgrTranferenciaVinculo.Refresh(0)
            Call IncluiNovaLinhaVinculo()

            TgrTranferenciaVinculo.Refresh(0)
            TgrTranferenciaVinculo.Refresh(0)
            TgrTranferenciaVinculo.Enabled = False
            TgrTranferenciaVinculo.Visible = False
            picTransferenciaVinculo.Visible = False
            frameOrigemVinculo.Visible = False
            frameDestinoVinculo.Visible = False
            ' Cleared so this block runs only once after each Form_Load.
            locprivez = 0
            'setar informações
            If supAmbienteDesktop() Then

                ' On desktop, all three picture boxes are placed at the same Top and Left, so only
                ' the one made visible shows. The properties are set late-bound through CObj.
                CObj(picTransferenciaMatricula).Top = 1740
                CObj(picTransferenciaMatricula).Left = 304.885
                CObj(picTransferenciaCargo).Top = 1740
                CObj(picTransferenciaCargo).Left = 304.885
                CObj(picTransferenciaVinculo).Top = 1740
                CObj(picTransferenciaVinculo).Left = 304.885

            End If

        End If

        ' Only the grid of a mode that is both enabled and selected is reset. A mode disabled by
        ' another grid's CellChange keeps its array as it is.
        If OptMatricula.Enabled Then
            If OptMatricula.Value Then
                ReDim locTransferenciaMatricula(0)
                TgrTranferenciaMatricula.Rows = 0
                TgrTranferenciaMatricula.Refresh(0)
                Call IncluiNovaLinhaMatricula()
            End If
        End If

        If OptCargo.Enabled Then
            If OptCargo.Value Then
                ReDim locTransferenciaCargo(0)
                TgrTranferenciaCargo.Rows = 0
                TgrTranferenciaCargo.Refresh(0)
                Call IncluiNovaLinhaCargo()
            End If
        End If
        If OptVinculo.Enabled Then
            If OptVinculo.Value Then
                ReDim locTransferenciaVinculo(0)
                TgrTranferenciaVinculo.Rows = 0
                TgrTranferenciaVinculo.Refresh(0)
                Call IncluiNovaLinhaVinculo()
            End If
        End If

        ' All three options are enabled again at the end, which undoes the lock set by the
        ' CellChange handlers.
        If Not OptCargo.Enabled Then
            OptCargo.Enabled = True
        End If

        If Not OptMatricula.Enabled Then
            OptMatricula.Enabled = True
        End If

        If Not OptVinculo.Enabled Then
            OptVinculo.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Disables Grava while the form is being unloaded; it does not set Cancel, so the unload is
    ''' not stopped.
    ''' </summary>
    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try
            sbbButtonBar.Buttons("Grava").Enabled = False

        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Switches to cargo mode. All three arrays are reset to a single blank row, so any rows typed
    ''' in another mode are lost. Then only the cargo grid, its picture box and its frames are shown
    ''' and enabled.
    ''' </summary>
    Public Sub OptCargo_Click()

        Try

            ReDim locTransferenciaMatricula(0)
            TgrTranferenciaMatricula.Rows = 0
            TgrTranferenciaMatricula.Refresh(0)
            Call IncluiNovaLinhaMatricula()
            TgrTranferenciaMatricula.Refresh(0)
            TgrTranferenciaMatricula.Enabled = False
            TgrTranferenciaMatricula.Visible = False
            picTransferenciaMatricula.Visible = False
            frameOrigemMatricula.Visible = False
            frameDestinoMatricula.Visible = False

            ReDim locTransferenciaCargo(0)
            TgrTranferenciaCargo.Rows = 0
            TgrTranferenciaCargo.Refresh(0)
            Call IncluiNovaLinhaCargo()

            TgrTranferenciaCargo.Refresh(0)
            TgrTranferenciaCargo.Enabled = True
            TgrTranferenciaCargo.Visible = True
            picTransferenciaCargo.Visible = True
            frameOrigemCargo.Visible = True
            frameDestinoCargo.Visible = True

            ReDim locTransferenciaVinculo(0)
            TgrTranferenciaVinculo.Rows = 0
            TgrTranferenciaVinculo.Refresh(0)
            Call IncluiNovaLinhaVinculo()

            TgrTranferenciaVinculo.Refresh(0)
            TgrTranferenciaVinculo.Enabled = False
            TgrTranferenciaVinculo.Visible = False
            picTransferenciaVinculo.Visible = False
            frameOrigemVinculo.Visible = False
            frameDestinoVinculo.Visible = False

        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' When focus moves to one of the other two option buttons, validation is skipped so the user
    ''' can change mode freely. Otherwise supValidaCampo runs on OptCargo.
    ''' </summary>
    Public Sub OptCargo_Leave()
        Try
            If Form.ActiveControl6 Is OptMatricula Then

            ElseIf Form.ActiveControl6 Is OptVinculo Then

            Else
                supValidaCampo(OptCargo)
            End If

        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Switches to matricula mode. All three arrays are reset to one blank row, and only the
    ''' matricula grid, its picture box and its frames are shown and enabled.
    ''' </summary>
    Public Sub OptMatricula_Click()

        Try

            ReDim locTransferenciaMatricula(0)
            TgrTranferenciaMatricula.Rows = 0
            TgrTranferenciaMatricula.Refresh(0)
            Call IncluiNovaLinhaMatricula()

            TgrTranferenciaMatricula.Refresh(0)
            TgrTranferenciaMatricula.Enabled = True
            TgrTranferenciaMatricula.Visible = True
            picTransferenciaMatricula.Visible = True
            frameOrigemMatricula.Visible = True
            frameDestinoMatricula.Visible = True

            ReDim locTransferenciaCargo(0)
            TgrTranferenciaCargo.Rows = 0
            TgrTranferenciaCargo.Refresh(0)
            Call IncluiNovaLinhaCargo()

            TgrTranferenciaCargo.Refresh(0)
            TgrTranferenciaCargo.Enabled = False
            TgrTranferenciaCargo.Visible = False
            picTransferenciaCargo.Visible = False
            frameOrigemCargo.Visible = False
            frameDestinoCargo.Visible = False

            ReDim locTransferenciaVinculo(0)
            TgrTranferenciaVinculo.Rows = 0
            TgrTranferenciaVinculo.Refresh(0)
            Call IncluiNovaLinhaVinculo()

            TgrTranferenciaVinculo.Refresh(0)
            TgrTranferenciaVinculo.Enabled = False
            TgrTranferenciaVinculo.Visible = False
            picTransferenciaVinculo.Visible = False
            frameOrigemVinculo.Visible = False
            frameDestinoVinculo.Visible = False

        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        Finally
        End Try

    End Sub
    ''' <summary>
    ''' Skips validation when focus goes to the cargo or vínculo option. Otherwise it runs
    ''' supValidaCampo on OptMatricula.
    ''' </summary>
    Public Sub OptMatricula_Leave()
        Try
            If Form.ActiveControl6 Is OptCargo Then

            ElseIf Form.ActiveControl6 Is OptVinculo Then

            Else
                supValidaCampo(OptMatricula)
            End If

        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Switches to vínculo mode. All three arrays are reset to one blank row, and only the vínculo
    ''' grid, its picture box and its frames are shown and enabled.
    ''' </summary>
    Public Sub OptVinculo_Click()

        Try

            ReDim locTransferenciaMatricula(0)
            TgrTranferenciaMatricula.Rows = 0
            TgrTranferenciaMatricula.Refresh(0)
            Call IncluiNovaLinhaMatricula()
            TgrTranferenciaMatricula.Refresh(0)
            TgrTranferenciaMatricula.Enabled = False
            TgrTranferenciaMatricula.Visible = False
            picTransferenciaMatricula.Visible = False
            frameOrigemMatricula.Visible = False
            frameDestinoMatricula.Visible = False

            ReDim locTransferenciaCargo(0)
            TgrTranferenciaCargo.Rows = 0
            TgrTranferenciaCargo.Refresh(0)
            Call IncluiNovaLinhaCargo()
            TgrTranferenciaCargo.Refresh(0)
            TgrTranferenciaCargo.Enabled = False
            TgrTranferenciaCargo.Visible = False
            picTransferenciaCargo.Visible = False
            frameOrigemCargo.Visible = False
            frameDestinoCargo.Visible = False

            ReDim locTransferenciaVinculo(0)
            TgrTranferenciaVinculo.Rows = 0
            TgrTranferenciaVinculo.Refresh(0)
            Call IncluiNovaLinhaVinculo()

            TgrTranferenciaVinculo.Refresh(0)
            TgrTranferenciaVinculo.Enabled = True
            TgrTranferenciaVinculo.Visible = True
            picTransferenciaVinculo.Visible = True
            frameOrigemVinculo.Visible = True
            frameDestinoVinculo.Visible = True

        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        Finally
        End Try

    End Sub
    ''' <summary>
    ''' Skips validation when focus goes to the matricula or cargo option. Otherwise it calls
    ''' supValidaCampo, passing OptCargo.
    ''' </summary>
    Public Sub OptVinculo_Leave()
        Try
            If Form.ActiveControl6 Is OptMatricula Then

            ElseIf Form.ActiveControl6 Is OptCargo Then

            Else
                supValidaCampo(OptCargo)
            End If

        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Saves the transfers of each mode whose option is selected. Each mode's loop reads rows from
    ''' 1 up and stops at the first row with an empty campo1, so rows after a blank one are not
    ''' saved. Each employee is handed to GravaFuncionario, which runs its own transaction, so every
    ''' employee is committed or abandoned on its own.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Try
            ' An Exit Sub inside this Try still runs the Finally block. LimpaForm therefore resets
            ' the form even when permission or authorization is refused.
            If Not (supPermiteGravacao(Form, False, True)) Then Exit Sub

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If
            Dim PcdLocalAtual As Integer
            Dim PcdVinculo As Integer
            Dim PcdMatricula As Integer
            Dim PscContrato As Integer
            Dim locsql As String
            If OptMatricula.Value Then
                For x = 1 To UBound(locTransferenciaMatricula)
                    If locTransferenciaMatricula(x).campo1 = "" Then
                        Exit For
                    Else
                        ' Matricula mode: the destination comes from campo5, the origin from
                        ' campo3, matricula and contract from campo1 and campo2, and the bond from
                        ' the fixed -1. Val turns empty text into 0. The origin is narrowed to
                        ' Short implicitly, so a code above 32767 raises an overflow that goes to
                        ' this method's handler.
                        PcdLocalAtual = Val(locTransferenciaMatricula(x).campo5)
                        PcdVinculo = -1
                        PcdMatricula = Val(locTransferenciaMatricula(x).campo1)
                        PscContrato = Val(locTransferenciaMatricula(x).campo2)
                        GravaFuncionario(PcdMatricula, PscContrato, PcdLocalAtual, Val(locTransferenciaMatricula(x).campo3), PcdVinculo)
                    End If
                Next x
            End If

            ' Cargo mode: each row is expanded into every employee who currently has the row's
            ' cargo at its origin location.
            If OptCargo.Value Then
                For x = 1 To UBound(locTransferenciaCargo)
                    PcdVinculo = -1
                    If locTransferenciaCargo(x).campo1 = "" Then
                        Exit For
                    Else

                        ' For a row with cargo 7 and origin 10, the query is "Select cdMatricula,
                        ' sqContrato from Funcionario  WHERE cdLocal = 10 AND cdCargo = 7". A
                        ' failure to open the recordset ends the save, and the Finally block still
                        ' runs.
                        locsql = "Select cdMatricula, sqContrato from Funcionario "
                        locsql = locsql & " WHERE cdLocal = " & Val(locTransferenciaCargo(x).campo3)
                        locsql = locsql & " AND cdCargo = " & Val(locTransferenciaCargo(x).campo1)
                        If Not supCreateRecordset(locsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                            Exit Sub
                        End If
                        ' Each employee found is moved from the row's origin (campo3) to its
                        ' destination (campo5), with -1 as the bond.
                        While Not snpWork.EOF
                            PcdLocalAtual = Val(locTransferenciaCargo(x).campo5)

                            PcdMatricula = snpWork("cdMatricula").Value
                            PscContrato = snpWork("Sqcontrato").Value

                            GravaFuncionario(PcdMatricula, PscContrato, PcdLocalAtual, Val(locTransferenciaCargo(x).campo3), PcdVinculo)
                            snpWork.MoveNext()
                        End While
                        snpWork.Close()
                    End If
                Next x
            End If

            ' Vínculo mode: each row is expanded into every employee who has the row's bond at its
            ' origin location. Unlike the other modes, the row's bond code is passed on to
            ' GravaFuncionario.
            If OptVinculo.Value Then
                For x = 1 To UBound(locTransferenciaVinculo)
                    If locTransferenciaVinculo(x).campo1 = "" Then
                        Exit For
                    Else

                        locsql = "Select cdMatricula, sqContrato from Funcionario "
                        locsql = locsql & " WHERE cdLocal = " & Val(locTransferenciaVinculo(x).campo3)
                        locsql = locsql & " AND cdVinculoEmpregaticio = " & Val(locTransferenciaVinculo(x).campo1)
                        If Not supCreateRecordset(locsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                            Exit Sub
                        End If
                        While Not snpWork.EOF
                            PcdLocalAtual = Val(locTransferenciaVinculo(x).campo5)
                            PcdVinculo = Val(locTransferenciaVinculo(x).campo1)

                            PcdMatricula = snpWork("cdMatricula").Value
                            PscContrato = snpWork("Sqcontrato").Value

                            ' Each match moves from campo3 to campo5, passing the bond code so it
                            ' is written as cdVinculoEmpregaticio.
                            GravaFuncionario(PcdMatricula, PscContrato, PcdLocalAtual, Val(locTransferenciaVinculo(x).campo3), PcdVinculo)
                            snpWork.MoveNext()
                        End While
                        snpWork.Close()
                    End If
                Next x
            End If

        Catch excErro As Exception
            supTrataErro(Err, Nothing)
        Finally
            ' Runs on success, on error and on every early exit, so the grids are always reset
            ' after a save attempt.
            LimpaForm()
        End Try

    End Sub

    ''' <summary>
    ''' Clears all three grids to one blank row each, enables all three options, and empties the
    ''' global matricula and contract used by the matricula lookups. Grava is then enabled or
    ''' disabled by the permission check. The visibility of grids and frames is not changed.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            Inicializacao_de_Campos()

            ' IncluiNovaLinha adds the blank row to the cargo array.
            IncluiNovaLinha()

            IncluiNovaLinhaMatricula()

            IncluiNovaLinhaVinculo()

            OptMatricula.Enabled = True
            OptCargo.Enabled = True
            OptVinculo.Enabled = True

            glbCdMatricula = ""
            glbSqContrato = 0

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, True, False)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Deletes the cargo grid row under the cursor by shifting later rows up one slot and dropping
    ''' the last one, the same as excluiLinhaVinculo. If the array empties, a blank row is added
    ''' back so index 1 always exists.
    ''' </summary>
    Private Sub excluilinha()
        If TgrTranferenciaCargo.RowIndex > 0 Then
            For x = TgrTranferenciaCargo.RowIndex + 1 To TgrTranferenciaCargo.Rows

                locTransferenciaCargo(x - 1).campo1 = locTransferenciaCargo(x).campo1
                locTransferenciaCargo(x - 1).campo2 = locTransferenciaCargo(x).campo2
                locTransferenciaCargo(x - 1).campo3 = locTransferenciaCargo(x).campo3
                locTransferenciaCargo(x - 1).campo4 = locTransferenciaCargo(x).campo4
                locTransferenciaCargo(x - 1).campo5 = locTransferenciaCargo(x).campo5
                locTransferenciaCargo(x - 1).campo6 = locTransferenciaCargo(x).campo6

            Next x
            ReDim Preserve locTransferenciaCargo(UBound(locTransferenciaCargo) - 1)
            If UBound(locTransferenciaCargo) = 0 Then
                Call IncluiNovaLinha()
            Else
                TgrTranferenciaCargo.Rows = UBound(locTransferenciaCargo)
                TgrTranferenciaCargo.Refresh(0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Does the same shift-and-shrink deletion for the matricula grid, adding a blank row back when
    ''' the array would be left with only slot 0.
    ''' </summary>
    Private Sub excluilinha1()
        If TgrTranferenciaMatricula.RowIndex > 0 Then
            For x = TgrTranferenciaMatricula.RowIndex + 1 To TgrTranferenciaMatricula.Rows

                locTransferenciaMatricula(x - 1).campo1 = locTransferenciaMatricula(x).campo1
                locTransferenciaMatricula(x - 1).campo2 = locTransferenciaMatricula(x).campo2
                locTransferenciaMatricula(x - 1).campo3 = locTransferenciaMatricula(x).campo3
                locTransferenciaMatricula(x - 1).campo4 = locTransferenciaMatricula(x).campo4
                locTransferenciaMatricula(x - 1).campo5 = locTransferenciaMatricula(x).campo5
                locTransferenciaMatricula(x - 1).campo6 = locTransferenciaMatricula(x).campo6

            Next x
            ReDim Preserve locTransferenciaMatricula(UBound(locTransferenciaMatricula) - 1)
            If UBound(locTransferenciaMatricula) = 0 Then
                Call IncluiNovaLinhaMatricula()
            Else
                TgrTranferenciaMatricula.Rows = UBound(locTransferenciaMatricula)
                TgrTranferenciaMatricula.Refresh(0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets button permissions, help buttons and form position. It then sets locprivez so that the
    ''' first LimpaForm runs its one-time setup. The mouse pointer is reset in Finally whatever the
    ''' outcome.
    ''' </summary>
    Public Sub Form_Load()

        Try

            supAtribuiPermissaoBotoes(Form)

            ' The net effect of these lines is help buttons on columns 1, 2, 3 and 5 of the
            ' matricula grid. The cargo and vínculo grids get none here.
            TgrTranferenciaMatricula.Column(1).HelpButton = True
            TgrTranferenciaMatricula.Column(2).HelpButton = True
            TgrTranferenciaMatricula.Column(5).HelpButton = True

            TgrTranferenciaMatricula.Column(1).HelpButton = True
            TgrTranferenciaMatricula.Column(3).HelpButton = True
            TgrTranferenciaMatricula.Column(5).HelpButton = True

            TgrTranferenciaMatricula.Column(1).HelpButton = True
            TgrTranferenciaMatricula.Column(3).HelpButton = True
            TgrTranferenciaMatricula.Column(5).HelpButton = True

            supCentralizaForm(Form)

            locprivez = -1

            LimpaForm()

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        Finally
            VB6Methods.Screen6.MousePointer = 0
        End Try

    End Sub
    ''' <summary>
    ''' Has the same effect as IncluiNovaLinhaCargo. This is the version used by the cargo grid's
    ''' RowInsert, by excluilinha and by sbbButtonBar_Limpa.
    ''' </summary>
    Private Sub IncluiNovaLinha()
        ReDim Preserve locTransferenciaCargo(UBound(locTransferenciaCargo) + 1)
        TgrTranferenciaCargo.Rows = UBound(locTransferenciaCargo)
        TgrTranferenciaCargo.Refresh(0)
    End Sub

    ''' <summary>
    ''' Appends one blank row to the matricula array and sets the grid's Rows to the new UBound.
    ''' </summary>
    Private Sub IncluiNovaLinhaMatricula()
        ReDim Preserve locTransferenciaMatricula(UBound(locTransferenciaMatricula) + 1)
        TgrTranferenciaMatricula.Rows = UBound(locTransferenciaMatricula)
        TgrTranferenciaMatricula.Refresh(0)
    End Sub

    ''' <summary>
    ''' Shrinks all three arrays to slot 0 and sets every grid to zero rows. Callers must add a
    ''' blank row afterwards, because the Leave handlers read index 1.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()

        ReDim locTransferenciaMatricula(0)
        TgrTranferenciaMatricula.Rows = 0
        TgrTranferenciaMatricula.Refresh(0)


        ReDim locTransferenciaCargo(0)
        TgrTranferenciaCargo.Rows = 0
        TgrTranferenciaCargo.Refresh(0)

        ReDim locTransferenciaVinculo(0)
        TgrTranferenciaVinculo.Rows = 0
        TgrTranferenciaVinculo.Refresh(0)

    End Sub

    ''' <summary>
    ''' The first cell edit in the cargo grid leaves only the cargo option enabled, so the mode
    ''' cannot change while rows are being typed. LimpaForm and sbbButtonBar_Limpa enable the others
    ''' again.
    ''' </summary>
    Public Sub TgrTranferenciaCargo_CellChange()

        Try

            supTGCellChange(TgrTranferenciaCargo)

            OptMatricula.Enabled = False
            OptCargo.Enabled = True
            OptVinculo.Enabled = False

        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' Opens the lookup for the current cargo grid column. The shared block at the end puts any
    ''' selection into the cell and tabs on. Columns 3 and 5 need a cargo to be known first;
    ''' otherwise the cursor goes back to column 1.
    ''' </summary>
    Public Sub TgrTranferenciaCargo_ButtonClick()

        Try

            Select Case TgrTranferenciaCargo.ColumnIndex

                Case 1
                    Call ConsultaTabela("Cargo", "")
                    If IsNull(glbItemSelect) Then
                        Exit Sub
                    Else
                        ' The chosen cargo code is kept so that the column 3 lookup can list only
                        ' locations where that cargo has employees.
                        LoccdLocal = CShort(glbItemSelect)
                    End If
                Case 3
                    ' With no cargo known yet, the cursor moves to column 1 and no lookup opens.
                    If LoccdLocal = 0 Then
                        TgrTranferenciaCargo.ColumnIndex = 1
                        Exit Sub
                    End If
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Local Funcionário"
                    glbNomeTabela = "Funcionario"
                    glbCampo = " A.cdLocal dsLocal"
                    glbNomeColunas = "[Código] [Descrição]"

                    glbRetorno = "cdLocal"

                    ' Lists the distinct locations of employees holding the chosen cargo. For
                    ' cargo 7, the filter is "WHERE A.cdCargo =7 AND A.cdLocal = B.cdLocal",
                    ' ordered by location description.
                    glbSQL = "Select DISTINCT A.cdLocal, B.dsLocal from Funcionario A, Local B"
                    glbSQL = glbSQL & " WHERE A.cdCargo =" & LoccdLocal
                    glbSQL = glbSQL & " AND A.cdLocal = B.cdLocal"
                    glbSQL = glbSQL & " order by B.dslocal"
                    Call supConsultaTabela("", Nothing)

                Case 5
                    If LoccdLocal = 0 Then
                        TgrTranferenciaCargo.ColumnIndex = 1
                        Exit Sub
                    End If
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Local"
                    glbNomeTabela = "Lotacao"
                    glbCampo = " Lotacao.cdLocal dsLocal cdLotacao nmLotacao "
                    glbNomeColunas = "[Local] [Descrição] [Cód.Lotação] [Nome Lotação]"
                    glbTamanhoColunas = "6 20 20 50"

                    glbRetorno = "cdLocal"

                    ' The destination list shows only locations of the main organogram whose
                    ' lotação has cdLocalDestino 0. When LIB_UsuarioLocal is true, UsuarioLocal is
                    ' joined in and the list is limited to the current user's locations.
                    glbSQL = "Select Lotacao.cdLocal, dsLocal, cdLotacao, nmLotacao from Local, Lotacao"
                    If LIB_UsuarioLocal() Then glbSQL = glbSQL + ", UsuarioLocal"
                    glbSQL = glbSQL & " Where Lotacao.cdLocal = Local.cdLocal"
                    glbSQL = glbSQL & " And cdOrganograma = " & glbcdOrganogramaPrincipal
                    glbSQL = glbSQL & " And cdLocalDestino = 0"

                    If LIB_UsuarioLocal() Then
                        glbSQL = glbSQL & " and UsuarioLocal.cdUsuario = " & glbCdUsuario
                        glbSQL = glbSQL & " and UsuarioLocal.cdLocal = Local.cdLocal"
                    End If
                    glbSQL = glbSQL & " order by dslocal"
                    Call supConsultaTabela("", Nothing)

            End Select

            ' A non-empty selection is written into the current cell by supTGItemSelect, and a TAB
            ' moves on, which leads to CellValidate. glbItemSelect is then reset to Null so that
            ' the next lookup starts empty.
            If glbItemSelect <> "" Then
                Call supTGItemSelect(TgrTranferenciaCargo)
                Call SendKeys("{TAB}", False)

                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = 0
        End Try

    End Sub

    ''' <summary>
    ''' Fills each cell from the cargo array. Columns 1 to 6 map to campo1 to campo6, and Row
    ''' indexes the array directly.
    ''' </summary>
    Public Sub TgrTranferenciaCargo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)

        Try

            ' No values are supplied while the grid's RowIndex is 0.
            If TgrTranferenciaCargo.RowIndex = 0 Then Exit Sub

            Select Case col

                Case 1
                    Value = locTransferenciaCargo(Row).campo1
                Case 2
                    Value = locTransferenciaCargo(Row).campo2
                Case 3
                    Value = locTransferenciaCargo(Row).campo3
                Case 4
                    Value = locTransferenciaCargo(Row).campo4
                Case 5
                    Value = locTransferenciaCargo(Row).campo5
                Case 6
                    Value = locTransferenciaCargo(Row).campo6

            End Select

        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub TgrTranferenciaCargo_Enter()

        Try

            supTGGotFocus(TgrTranferenciaCargo)

        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Every row insertion in the grid appends a blank row at the end of the array, whichever Row
    ''' was passed.
    ''' </summary>
    Public Sub TgrTranferenciaCargo_RowInsert(ByVal Row As Integer)

        Try

            Call IncluiNovaLinha()

        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Deletion goes ahead only when the Grava button's enabled state differs from what
    ''' supPermiteGravacao(Form, True, False) returns. When they match, the row is kept.
    ''' </summary>
    Public Sub TgrTranferenciaCargo_RowDelete(ByVal Row As Integer)
        Try
            If sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, True, False) Then Exit Sub
            Call excluilinha()

        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' On leaving the cargo grid, Grava is re-evaluated only when the first row already holds a
    ''' cargo code.
    ''' </summary>
    Public Sub TgrTranferenciaCargo_Leave()

        Try
            If locTransferenciaCargo(1).campo1 <> "" Then
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, True, False)
            End If

        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Checks a cargo grid cell before it is accepted, and writes it into the array. Setting Cancel
    ''' to True keeps the cursor in the cell. Column 1 is the cargo, column 3 the origin location
    ''' and column 5 the destination; the description columns are filled here and not typed.
    ''' </summary>
    Public Sub TgrTranferenciaCargo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)

        Try

            ' When supValidaCampo returns False, the value is accepted without these checks.
            If Not supValidaCampo(TgrTranferenciaCargo) Then Exit Sub

            Select Case col
                Case 1
                    ' Clearing column 1 of any row except the last deletes that row. On the last
                    ' row the empty value goes on to the checks below.
                    If Value = "" Then
                        If Row < UBound(locTransferenciaCargo) Then
                            Cancel = False
                            Call excluilinha()
                            Exit Sub
                        End If
                    Else
                        ' Codes are compared by Val, so "07" and "7" count as the same cargo. A
                        ' match on any other row is rejected.
                        For x = 1 To UBound(locTransferenciaCargo)

                            If Val(locTransferenciaCargo(x).campo1) = Val(Value) And x <> Row Then
                                Call supSMsgBox("Cargo já informado.", vbExclamation + vbOKOnly)
                                Call SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If

                        Next x
                    End If
                    If Value = "0" Then
                        Call supSMsgBox("Campo de preenchimento obrigatório.", vbExclamation + vbOKOnly)
                        Call SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    Else
                        ' An empty description means the cargo is not registered. On success, the
                        ' code, its description and the LoccdLocal used by columns 3 and 5 are
                        ' stored together.
                        locDsCargo = BuscaDescricao("Cargo", Value, "cdCargo", "dsCargo", "")
                        If Trim(locDsCargo) = "" Then
                            Call supSMsgBox("Cargo não cadastrado.", vbExclamation + vbOKOnly)
                            Call SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        Else
                            locTransferenciaCargo(Row).campo1 = Value
                            LoccdLocal = Value
                            locTransferenciaCargo(Row).campo2 = locDsCargo

                        End If
                    End If

                Case 3
                    If Value = "" Then
                        If Row < UBound(locTransferenciaCargo) Then
                            Cancel = False
                            Call excluilinha()
                            Exit Sub
                        End If
                    End If
                    If Value = "0" Then
                        Call supSMsgBox("Campo de preenchimento obrigatório.", vbExclamation + vbOKOnly)
                        Call SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    Else


                        locDsLocal = BuscaDescricao("Local", Value, "cdlocal", "dsLocal", "")
                        If Trim(locDsLocal) = "" Then
                            Call supSMsgBox("Local não cadastrado.", vbExclamation + vbOKOnly)
                            Call SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        Else
                            ' The origin must be a location where at least one employee holds the
                            ' current cargo. For location 10 and cargo 7, an empty result for
                            ' "WHERE cdLocal = 10 AND cdCargo = 7" rejects the cell.
                            glbSQL = "Select * from Funcionario "

                            glbSQL = glbSQL & " WHERE cdLocal = " & Val(Value)

                            glbSQL = glbSQL & " AND cdCargo = " & LoccdLocal

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                                Exit Sub
                            Else
                                If snpWork.EOF Then
                                    Call supSMsgBox("Não existe o Local informado para o Cargo: " & LoccdLocal & ".", vbExclamation + vbOKOnly)
                                    Call SendKeys("{HOME}", False)
                                    Cancel = True
                                    Exit Sub
                                Else
                                    snpWork.Close()
                                    locTransferenciaCargo(Row).campo3 = Value
                                    locTransferenciaCargo(Row).campo4 = locDsLocal
                                    ' After a valid origin is accepted, Grava is re-evaluated
                                    ' against the permission check.
                                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, True, False)
                                End If
                            End If

                        End If
                    End If

                Case 5
                    If Value = "" Then
                        If Row < UBound(locTransferenciaCargo) Then
                            Cancel = False
                            Call excluilinha()
                            Exit Sub
                        End If
                    Else
                        For x = 1 To UBound(locTransferenciaCargo)
                            ' No two cargo rows may share the same destination code; the
                            ' comparison uses Val.
                            If Val(locTransferenciaCargo(x).campo5) = Val(Value) And x <> Row Then
                                Call supSMsgBox("Local já informado.", vbExclamation + vbOKOnly)
                                Call SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Next x
                    End If
                    If Value = "0" Then
                        Call supSMsgBox("Campo de preenchimento obrigatório.", vbExclamation + vbOKOnly)
                        Call SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    Else

                        locDsLocal = BuscaDescricao("Local", Value, "cdlocal", "dsLocal", "")
                        If Trim(locDsLocal) = "" Then
                            Call supSMsgBox("Local não cadastrado.", vbExclamation + vbOKOnly)
                            Call SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If

                        ' Origin and destination must differ. With origin "10" in campo3, typing
                        ' 10 here is rejected and any pending lookup selection is cleared.
                        If CDbl(Value) = Val(locTransferenciaCargo(Row).campo3) Then
                            Call supSMsgBox("Local de Origem deverá ser diferente do Destino.", vbExclamation + vbOKOnly)
                            glbItemSelect = VB6VariantMethods.Null6
                            Cancel = True
                            Exit Sub
                        Else
                            locTransferenciaCargo(Row).campo5 = Value
                            locTransferenciaCargo(Row).campo6 = locDsLocal
                        End If
                    End If
            End Select

            ' Reached only when no check exited early. It syncs the grid's row count with the
            ' array and repaints.
            TgrTranferenciaCargo.Rows = UBound(locTransferenciaCargo)
            TgrTranferenciaCargo.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The first cell edit in the matricula grid leaves only the matricula option enabled until the
    ''' form is cleared.
    ''' </summary>
    Public Sub TgrTranferenciaMatricula_CellChange()

        Try

            supTGCellChange(TgrTranferenciaMatricula)

            OptMatricula.Enabled = True
            OptCargo.Enabled = False
            OptVinculo.Enabled = False

        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' Opens the lookup for the current matricula grid column and puts the choice in the cell
    ''' through the shared block at the end. Columns 2 and 5 need glbCdMatricula, which is set by
    ''' the column 1 lookup or by column 1 validation; otherwise the cursor goes back to column 1.
    ''' </summary>
    Public Sub TgrTranferenciaMatricula_ButtonClick()

        Try
            Select Case TgrTranferenciaMatricula.ColumnIndex
                Case 1
                    glbCdMatricula = ""
                    glbSqContrato = 0
                    GlbDarExitSub = ""
                    glbnmFuncionario = ""
                    Call Objeto_cmdBotaoConsultaMatricula(Form, 0, "Grid")

                    ' Copying the picked matricula into glbItemSelect lets the shared block below
                    ' insert it into the cell.
                    glbItemSelect = glbCdMatricula

                    If (glbItemSelect <> "") Then
                        ' An employee with a dismissal date fills nothing: the method returns
                        ' before the insert block. glbItemSelect still holds the matricula at that
                        ' point.
                        If BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "dtRescisao") <> "" Then
                            Call supSMsgBox("Funcionário demitido.", vbExclamation + vbOKOnly)

                            Exit Sub
                        End If
                    End If

                Case 2
                    If Trim(glbCdMatricula) = "" Then
                        TgrTranferenciaMatricula.ColumnIndex = 1

                        Exit Sub
                    End If
                    ' The contract lookup is filtered through glbParametro, which holds the
                    ' current matricula. The chosen contract is kept in glbSqContrato.
                    glbParametro = glbCdMatricula

                    Call ConsultaTabela("Contrato", "")
                    If IsNull(glbItemSelect) Then
                        Exit Sub
                    Else
                        glbSqContrato = glbItemSelect
                    End If
                Case 5

                    If Trim(glbCdMatricula) = "" Then
                        TgrTranferenciaMatricula.ColumnIndex = 1
                        Exit Sub
                    End If


                    ' Builds the same destination list as the cargo grid: main-organogram
                    ' locations with cdLocalDestino 0, limited to the user's locations when
                    ' LIB_UsuarioLocal is true.
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Local"
                    glbNomeTabela = "Lotacao"
                    glbCampo = " Lotacao.cdLocal dsLocal cdLotacao nmLotacao "
                    glbNomeColunas = "[Local] [Descrição] [Cód.Lotação] [Nome Lotação]"
                    glbTamanhoColunas = "6 20 20 50"

                    glbRetorno = "cdLocal"

                    glbSQL = "Select Lotacao.cdLocal, dsLocal, cdLotacao, nmLotacao from Local, Lotacao"
                    If LIB_UsuarioLocal() Then glbSQL = glbSQL + ", UsuarioLocal"
                    glbSQL = glbSQL & " Where Lotacao.cdLocal = Local.cdLocal"
                    glbSQL = glbSQL & " And cdOrganograma = " & glbcdOrganogramaPrincipal
                    glbSQL = glbSQL & " And cdLocalDestino = 0"

                    If LIB_UsuarioLocal() Then
                        glbSQL = glbSQL & " and UsuarioLocal.cdUsuario = " & glbCdUsuario
                        glbSQL = glbSQL & " and UsuarioLocal.cdLocal = Local.cdLocal"
                    End If
                    glbSQL = glbSQL & " order by dslocal"
                    Call supConsultaTabela("", Nothing)
                    VB6Methods.Screen6.MousePointer = 0
            End Select

            If glbItemSelect <> "" Then
                Call supTGItemSelect(TgrTranferenciaMatricula)
                Call SendKeys("{TAB}", False)

                glbItemSelect = VB6VariantMethods.Null6
            End If

            VB6Methods.Screen6.MousePointer = 0

        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Serves each matricula grid cell from the array, mapping columns 1 to 6 to campo1 to campo6.
    ''' Nothing is supplied while RowIndex is 0.
    ''' </summary>
    Public Sub TgrTranferenciaMatricula_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)

        Try

            If TgrTranferenciaMatricula.RowIndex = 0 Then Exit Sub

            Select Case col

                Case 1
                    Value = locTransferenciaMatricula(Row).campo1
                Case 2
                    Value = locTransferenciaMatricula(Row).campo2
                Case 3
                    Value = locTransferenciaMatricula(Row).campo3
                Case 4
                    Value = locTransferenciaMatricula(Row).campo4
                Case 5
                    Value = locTransferenciaMatricula(Row).campo5
                Case 6
                    Value = locTransferenciaMatricula(Row).campo6
            End Select

        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub TgrTranferenciaMatricula_Enter()

        Try

            supTGGotFocus(TgrTranferenciaMatricula)

        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Appends a blank row at the end of the matricula array, whatever Row the grid reports.
    ''' </summary>
    Public Sub TgrTranferenciaMatricula_RowInsert(ByVal Row As Integer)

        Try

            Call IncluiNovaLinhaMatricula()

        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same gate as the cargo grid: the row is deleted only when Grava's enabled state
    ''' differs from the permission check's result.
    ''' </summary>
    Public Sub TgrTranferenciaMatricula_RowDelete(ByVal Row As Integer)

        Try
            If sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, True, False) Then Exit Sub
            Call excluilinha1()

        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Re-evaluates Grava on leaving the grid, but only when the first row already holds a
    ''' matricula.
    ''' </summary>
    Public Sub TgrTranferenciaMatricula_Leave()

        Try
            If locTransferenciaMatricula(1).campo1 <> "" Then

                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, True, False)
            End If

        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Checks a matricula grid cell and writes it into the array. Column 1 is the matricula and
    ''' column 2 the contract; once a valid contract is entered, the origin location is filled in
    ''' from Funcionario. Column 5 is the destination. Setting Cancel to True keeps the cursor in
    ''' the cell.
    ''' </summary>
    Public Sub TgrTranferenciaMatricula_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)

        Try

            If Not supValidaCampo(TgrTranferenciaMatricula) Then Exit Sub

            Select Case col
                Case 1
                    ' Clearing the matricula on any row except the last deletes that row.
                    If Value = "" Then
                        If Row < UBound(locTransferenciaMatricula) Then
                            Cancel = False
                            Call excluilinha1()
                            Exit Sub
                        End If
                    Else
                        ' The same matricula may appear on only one row, compared by Val.
                        For x = 1 To UBound(locTransferenciaMatricula)
                            If Val(locTransferenciaMatricula(x).campo1) = Val(Value) And x <> Row Then
                                Call supSMsgBox("Matrícula já informada.", vbExclamation + vbOKOnly)
                                Call SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Next x
                    End If
                    If Value = "0" Then
                        Call supSMsgBox("Campo de preenchimento obrigatório.", vbExclamation + vbOKOnly)
                        Call SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    Else
                        ' The matricula is checked against contract 1. An empty answer from
                        ' BuscaInformacaoFuncionario rejects it.
                        If BuscaInformacaoFuncionario(Value, 1, "cdMatricula") = vbNullString Then
                            Call supSMsgBox("Matrícula não cadastrada.", vbExclamation + vbOKOnly)
                            glbItemSelect = VB6VariantMethods.Null6
                            Cancel = True
                            Exit Sub
                        Else
                            ' The value is normalized with the "#######" pattern before it is
                            ' stored. It is also copied to glbCdMatricula, which the column 2 and
                            ' column 5 lookup buttons read.
                            locTransferenciaMatricula(Row).campo1 = VB6Methods.Format6(Value, "#######", 0, 0)
                            glbCdMatricula = locTransferenciaMatricula(Row).campo1
                            TgrTranferenciaMatricula.Refresh(0)
                        End If
                    End If

                Case 2
                    ' Re-entry guard. Moving back to column 1 through supVoltaCampo can fire this
                    ' validation again, and while the flag is set that nested call leaves at once.
                    ' The flag is cleared on the way out.
                    If GlbDarExitSub <> "" Then
                        Exit Sub
                    End If

                    If Trim(locTransferenciaMatricula(Row).campo1) = "" Then
                        Call supSMsgBox("Campo de preenchimento obrigatório.", vbExclamation + vbOKOnly)
                        Cancel = True
                        GlbDarExitSub = CStr(True)
                        TgrTranferenciaMatricula.ColumnIndex = 1
                        Call supVoltaCampo(TgrTranferenciaMatricula)
                        GlbDarExitSub = ""
                        Exit Sub
                    Else
                        GlbDarExitSub = ""
                    End If
                    ' The global contract is cleared first, so it keeps a value only when this
                    ' cell passes every check below.
                    glbSqContrato = 0

                    If Value = "0" Then
                        Call supSMsgBox("Campo de preenchimento obrigatório.", vbExclamation + vbOKOnly)
                        Call SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    Else

                        ' A contract whose employee has a dismissal date is rejected before
                        ' checking that the contract exists.
                        If BuscaInformacaoFuncionario(locTransferenciaMatricula(Row).campo1, Value, "dtRescisao") <> "" Then
                            Call supSMsgBox("Funcionário demitido.", vbExclamation + vbOKOnly)
                            glbItemSelect = VB6VariantMethods.Null6
                            Cancel = True
                            Exit Sub
                        Else
                            If BuscaInformacaoFuncionario(Val(locTransferenciaMatricula(Row).campo1), Value, "cdMatricula") = vbNullString Then
                                Call supSMsgBox("Contrato não cadastrado.", vbExclamation + vbOKOnly)
                                glbItemSelect = VB6VariantMethods.Null6
                                Cancel = True
                                Exit Sub
                            Else

                                ' Once the contract is stored, the employee's current cdLocal is
                                ' read. It becomes the origin in campo3, with its description in
                                ' campo4, or both are blanked when no Funcionario row is found.
                                locTransferenciaMatricula(Row).campo2 = VB6Methods.Format6(Value, "##", 0, 0)

                                If Not supCreateRecordset("SELECT cdLocal " &
                                                      " FROM Funcionario" &
                                                      " WHERE cdMatricula = " & Val(locTransferenciaMatricula(Row).campo1) &
                                                      " AND sqContrato = " & Val(locTransferenciaMatricula(Row).campo2), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then

                                End If
                                If Not snpWork.EOF Then
                                    locTransferenciaMatricula(Row).campo3 = snpWork("cdlocal").Value
                                    locTransferenciaMatricula(Row).campo4 = BuscaDescricao("Local", snpWork("cdlocal").Value, "cdLocal", "dsLocal", "")
                                Else
                                    locTransferenciaMatricula(Row).campo3 = ""
                                    locTransferenciaMatricula(Row).campo4 = ""
                                End If
                                snpWork.Close()

                                ' The accepted contract becomes the global one. Grava is then
                                ' re-evaluated and the grid repainted.
                                glbSqContrato = CShort(locTransferenciaMatricula(Row).campo2)
                                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, True, False)
                                TgrTranferenciaMatricula.Refresh(0)
                            End If
                        End If
                    End If

                Case 5
                    ' Unlike columns 1 and 2, an empty destination is not treated as a deletion
                    ' here. It goes straight to the checks below.
                    If Value = "0" Then
                        Call supSMsgBox("Campo de preenchimento obrigatório.", vbExclamation + vbOKOnly)
                        Call SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    Else

                        ' An empty description means the location is unknown.
                        If BuscaDescricao("Local", Value, "cdLocal", "dsLocal", "") = vbNullString Then
                            Call supSMsgBox("Local inválido.", vbExclamation + vbOKOnly)
                            glbItemSelect = VB6VariantMethods.Null6
                            Cancel = True
                            Exit Sub
                        ElseIf CDbl(Value) = Val(locTransferenciaMatricula(Row).campo3) Then
                            Call supSMsgBox("Local de Origem deverá ser diferente do Destino.", vbExclamation + vbOKOnly)
                            glbItemSelect = VB6VariantMethods.Null6
                            Cancel = True
                            Exit Sub
                        Else

                            ' The code is stored with the "##" pattern, and the description is
                            ' looked up again for campo6.
                            locTransferenciaMatricula(Row).campo5 = VB6Methods.Format6(Value, "##", 0, 0)
                            locTransferenciaMatricula(Row).campo6 = BuscaDescricao("Local", Value, "cdLocal", "dsLocal", "")
                            TgrTranferenciaMatricula.Refresh(0)
                        End If
                    End If
            End Select

        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The first cell edit in the vínculo grid leaves only the vínculo option enabled until the
    ''' form is cleared.
    ''' </summary>
    Public Sub TgrTranferenciaVinculo_CellChange()

        Try

            supTGCellChange(TgrTranferenciaVinculo)

            OptMatricula.Enabled = False
            OptCargo.Enabled = False
            OptVinculo.Enabled = True

        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the lookup for the current vínculo grid column. Column 1 lists the bonds. Column 3
    ''' lists the locations of employees with the chosen bond, and column 5 lists destinations in
    ''' the same way as the other grids. The shared block at the end puts the selection into the
    ''' cell.
    ''' </summary>
    Public Sub TgrTranferenciaVinculo_ButtonClick()

        Try

            Select Case TgrTranferenciaVinculo.ColumnIndex

                Case 1
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Vínculo"
                    glbNomeTabela = "VinculoEmpregaticio"
                    glbCampo = "[cdVinculoEmpregaticio][dsVinculoEmpregaticio]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdVinculoEmpregaticio"

                    glbSQL = "Select cdVinculoEmpregaticio, dsVinculoEmpregaticio from VinculoEmpregaticio"

                    glbSQL = glbSQL & " ORDER BY dsVinculoEmpregaticio"
                    Call supConsultaTabela("", Nothing)
                    If IsNull(glbItemSelect) Then
                        Exit Sub
                    Else
                        ' The chosen bond is kept in locCdVinculo so that columns 3 and 5 can run.
                        ' The value is converted to Short implicitly.
                        locCdVinculo = glbItemSelect
                    End If
                Case 3
                    ' With no bond known yet, the cursor returns to column 1 and no lookup opens.
                    If locCdVinculo = 0 Then
                        TgrTranferenciaVinculo.ColumnIndex = 1
                        Exit Sub
                    End If
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Local Funcionário"
                    glbNomeTabela = "Funcionario"
                    glbCampo = " A.cdLocal dsLocal"
                    glbNomeColunas = "[Código] [Descrição]"

                    glbRetorno = "cdLocal"

                    ' For bond 2, lists the distinct locations where employees have
                    ' cdVinculoEmpregaticio 2, ordered by description.
                    glbSQL = "Select DISTINCT A.cdLocal, B.dsLocal from Funcionario A, Local B"
                    glbSQL = glbSQL & " WHERE A.cdVinculoEmpregaticio =" & locCdVinculo
                    glbSQL = glbSQL & " AND A.cdLocal = B.cdLocal"
                    glbSQL = glbSQL & " order by B.dslocal"
                    Call supConsultaTabela("", Nothing)

                Case 5
                    If locCdVinculo = 0 Then
                        TgrTranferenciaVinculo.ColumnIndex = 1
                        Exit Sub
                    End If
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Local"
                    glbNomeTabela = "Lotacao"
                    glbCampo = " Lotacao.cdLocal dsLocal cdLotacao nmLotacao "
                    glbNomeColunas = "[Local] [Descrição] [Cód.Lotação] [Nome Lotação]"
                    glbTamanhoColunas = "6 20 20 50"

                    glbRetorno = "cdLocal"

                    glbSQL = "Select Lotacao.cdLocal, dsLocal, cdLotacao, nmLotacao from Local, Lotacao"
                    If LIB_UsuarioLocal() Then glbSQL = glbSQL + ", UsuarioLocal"
                    glbSQL = glbSQL & " Where Lotacao.cdLocal = Local.cdLocal"
                    glbSQL = glbSQL & " And cdOrganograma = " & glbcdOrganogramaPrincipal
                    glbSQL = glbSQL & " And cdLocalDestino = 0"

                    If LIB_UsuarioLocal() Then
                        glbSQL = glbSQL & " and UsuarioLocal.cdUsuario = " & glbCdUsuario
                        glbSQL = glbSQL & " and UsuarioLocal.cdLocal = Local.cdLocal"
                    End If
                    glbSQL = glbSQL & " order by dslocal"
                    Call supConsultaTabela("", Nothing)

            End Select

            If glbItemSelect <> "" Then
                Call supTGItemSelect(TgrTranferenciaVinculo)
                Call SendKeys("{TAB}", False)

                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = 0
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the current vínculo row only when Grava's enabled state differs from the permission
    ''' check's result, as in the other two grids.
    ''' </summary>
    Public Sub TgrTranferenciaVinculo_RowDelete(ByVal Row As Integer)
        Try
            If sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, True, False) Then Exit Sub
            Call excluiLinhaVinculo()

        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        Finally
        End Try

    End Sub
    ''' <summary>
    ''' Serves each vínculo grid cell from the array, mapping columns 1 to 6 to campo1 to campo6.
    ''' Nothing is supplied while RowIndex is 0.
    ''' </summary>
    Public Sub TgrTranferenciaVinculo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)

        Try

            If TgrTranferenciaVinculo.RowIndex = 0 Then Exit Sub

            Select Case col

                Case 1
                    Value = locTransferenciaVinculo(Row).campo1
                Case 2
                    Value = locTransferenciaVinculo(Row).campo2
                Case 3
                    Value = locTransferenciaVinculo(Row).campo3
                Case 4
                    Value = locTransferenciaVinculo(Row).campo4
                Case 5
                    Value = locTransferenciaVinculo(Row).campo5
                Case 6
                    Value = locTransferenciaVinculo(Row).campo6

            End Select

        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub TgrTranferenciaVinculo_Enter()

        Try

            supTGGotFocus(TgrTranferenciaVinculo)

        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Appends a blank row at the end of the vínculo array, whichever Row was passed.
    ''' </summary>
    Public Sub TgrTranferenciaVinculo_RowInsert(ByVal Row As Integer)

        Try

            Call IncluiNovaLinhaVinculo()

        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Re-evaluates Grava on leaving the grid, but only once the first row holds a bond code.
    ''' </summary>
    Public Sub TgrTranferenciaVinculo_Leave()

        Try
            If locTransferenciaVinculo(1).campo1 <> "" Then
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, True, False)
            End If

        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Checks a vínculo grid cell and writes it into the array. Column 1 is the bond, column 3 the
    ''' origin location (which must have employees with that bond) and column 5 a destination
    ''' different from the origin. A rejected value sets Cancel to True, which keeps the cursor in
    ''' the cell.
    ''' </summary>
    Public Sub TgrTranferenciaVinculo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)

        Try

            If Not supValidaCampo(TgrTranferenciaVinculo) Then Exit Sub
            Select Case col
                Case 1
                    ' Clearing the bond on any row except the last deletes that row through
                    ' excluiLinhaVinculo.
                    If Value = "" Then
                        If Row < UBound(locTransferenciaVinculo) Then
                            Cancel = False
                            Call excluiLinhaVinculo()
                            Exit Sub
                        End If
                    Else
                        For x = 1 To UBound(locTransferenciaVinculo)

                            ' A bond code may appear on only one row, compared by Val.
                            If Val(locTransferenciaVinculo(x).campo1) = Val(Value) And x <> Row Then
                                Call supSMsgBox("Vínculo já informado.", vbExclamation + vbOKOnly)
                                Call SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If

                        Next x
                    End If
                    If Value = "0" Then
                        Call supSMsgBox("Campo de preenchimento obrigatório.", vbExclamation + vbOKOnly)
                        Call SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    Else
                        ' An empty description means the bond is not registered. On success, the
                        ' code, the description and locCdVinculo are stored.
                        locDsVinculo = BuscaDescricao("VinculoEmpregaticio", Value, "cdVinculoEmpregaticio", "dsVinculoEmpregaticio", "")
                        If Trim(locDsVinculo) = "" Then
                            Call supSMsgBox("Vínculo não cadastrado.", vbExclamation + vbOKOnly)
                            Call SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        Else
                            locTransferenciaVinculo(Row).campo1 = Value
                            locCdVinculo = Value
                            locTransferenciaVinculo(Row).campo2 = locDsVinculo

                            TgrTranferenciaVinculo.Refresh(0)
                        End If
                    End If

                Case 3
                    ' Clearing the origin on any row except the last deletes the row. On the last
                    ' row the empty value falls through to the checks below.
                    If Value = "" Then
                        If Row < UBound(locTransferenciaVinculo) Then
                            Cancel = False
                            Call excluiLinhaVinculo()
                            Exit Sub
                        End If
                    End If
                    If Value = "0" Then
                        Call supSMsgBox("Campo de preenchimento obrigatório.", vbExclamation + vbOKOnly)
                        Call SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    Else

                        locDsLocal = BuscaDescricao("Local", Value, "cdlocal", "dsLocal", "")
                        If Trim(locDsLocal) = "" Then
                            Call supSMsgBox("Local não cadastrado.", vbExclamation + vbOKOnly)
                            Call SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        Else
                            ' The origin must be a location where some employee has the current
                            ' bond. For location 10 and bond 2, an empty result for "WHERE cdLocal
                            ' = 10 AND cdVinculoEmpregaticio = 2" rejects the cell.
                            If Not supCreateRecordset("Select * from Funcionario " &
                                                      " WHERE cdLocal = " & Val(Value) &
                                                      " AND cdVinculoEmpregaticio = " & locCdVinculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then

                            End If
                            If snpWork.EOF Then
                                Call supSMsgBox("Não existe o Local informado para o Vínculo: " & locCdVinculo & ".", vbExclamation + vbOKOnly)
                                Call SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            Else
                                snpWork.Close()
                                locTransferenciaVinculo(Row).campo3 = Value
                                locTransferenciaVinculo(Row).campo4 = locDsLocal
                                ' Once a valid origin is stored, Grava is re-evaluated and the
                                ' grid repainted.
                                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, True, False)
                                TgrTranferenciaVinculo.Refresh(0)
                            End If

                        End If
                    End If

                Case 5
                    If Value = "" Then
                        If Row < UBound(locTransferenciaVinculo) Then
                            Cancel = False
                            Call excluiLinhaVinculo()
                            Exit Sub
                        End If
                    Else
                        ' No two vínculo rows may share a destination code; the comparison uses
                        ' Val.
                        For x = 1 To UBound(locTransferenciaVinculo)
                            If Val(locTransferenciaVinculo(x).campo5) = Val(Value) And x <> Row Then
                                Call supSMsgBox("Local já informado.", vbExclamation + vbOKOnly)
                                Call SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Next x
                    End If
                    If Value = "0" Then
                        Call supSMsgBox("Campo de preenchimento obrigatório.", vbExclamation + vbOKOnly)
                        Call SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    Else

                        locDsLocal = BuscaDescricao("Local", Value, "cdlocal", "dsLocal", "")
                        If Trim(locDsLocal) = "" Then
                            Call supSMsgBox("Local não cadastrado.", vbExclamation + vbOKOnly)
                            Call SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If

                        ' Origin and destination must differ. With campo3 "10", typing 10 is
                        ' rejected and any pending lookup selection is cleared.
                        If CDbl(Value) = Val(locTransferenciaVinculo(Row).campo3) Then
                            Call supSMsgBox("Local de Origem deverá ser diferente do Destino.", vbExclamation + vbOKOnly)
                            glbItemSelect = VB6VariantMethods.Null6
                            Cancel = True
                            Exit Sub
                        Else
                            locTransferenciaVinculo(Row).campo5 = Value
                            locTransferenciaVinculo(Row).campo6 = locDsLocal
                            TgrTranferenciaVinculo.Refresh(0)
                        End If
                    End If
            End Select

        Catch exErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class

' Controller for a form that edits the one-row settings table SELLEBEXInstalacao, whose idOrgao
' and nrLote columns are bound to the mskcdAgente and mskcdDocumento fields. Form_Load calls
' Leitura to copy the first stored row into the fields, and supLimpaForm runs on the first paint
' only. Grava rewrites the table inside one transaction: it deletes every row, inserts one row
' from the two parsed field values, logs the change and commits. Any failed step rolls back,
' disables Grava and closes the form, and a successful save ends the same way.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports Torravo.GP.modComum
Imports Torravo.GP.modGPLib
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods

Public Class clrSELLEBEXParametrizacao
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Holds -1 (True converted to Short) from Form_Load until the first Form_Paint resets it to 0,
    ''' so supLimpaForm runs only once.
    ''' </summary>
    Private locPrimeiraVez As Short
    Public WithEvents sbbButtonBar As ISUButtonBar

#Region " Verifica Posicao Funcional "

    Public Sub sbbButtonBar_Grava()
        ' Saving starts only when the form allows writing and the agent field is filled; otherwise
        ' nothing happens and the cursor is left as it is.
        If supPermiteGravacao(Me.Form, False, True) AndAlso supCampoPreenchido(mskcdAgente) Then
            ' Coloca o cursor de espera
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            Try
                Dim locBanco As TipoPlataforma, locInstrucaoSQL As String
                Dim locAgente As Long, locDocumento As Long
                ' Without authorization the method leaves before any database work; the outer
                ' Finally also restores the cursor.
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
                locBanco = SULibrary.modSUSQL.glbPlataforma

                ' The inner handler rolls back and rethrows any exception raised while the
                ' transaction is open, so the outer handler can report it through supTrataErro.
                Try
                    supBeginTrans()
                    ' Every row is deleted first so that the table holds only the row inserted
                    ' below; both statements share one transaction, so a failed insert keeps the
                    ' earlier row.
                    locInstrucaoSQL = "DELETE FROM SELLEBEXInstalacao"

                    ' Cria o Resordset
                    If Not supCreateRecordset(locInstrucaoSQL, SU0_AbrangenciaRecordset.SU9_abr_Filial, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RS_DBExecuteSQL, SULibrary.modSUSQL.glbPlataforma) Then
                        supRollBack()
                        sbbButtonBar.Buttons("Grava").Enabled = False
                        supFechaForm()
                        Exit Sub
                    End If
                    ' Both fields must parse as Long, so only digits with an optional sign reach
                    ' the SQL text; a blank or non-numeric value rolls back the delete that has
                    ' already run.
                    If Not Long.TryParse(mskcdAgente.Text, locAgente) OrElse Not Long.TryParse(mskcdDocumento.Text, locDocumento) Then
                        supRollBack()
                        sbbButtonBar.Buttons("Grava").Enabled = False
                        supFechaForm()
                        Exit Sub
                    End If
                    ' The numbers are spliced in as plain text; for example, agent "12" and
                    ' document "3" give VALUES (12, 3) across several lines.
                    locInstrucaoSQL = "INSERT INTO SELLEBEXInstalacao " & vbCrLf & _
                                    "                                (" & vbCrLf & _
                                    "                                   idOrgao, nrLote" & vbCrLf & _
                                    "                                ) " & vbCrLf & _
                                    "                           VALUES " & vbCrLf & _
                                    "                                (" & vbCrLf & _
                                    "                                   " & _
                                    locAgente.ToString() & ", " & locDocumento.ToString() + _
                                    vbCrLf & _
                                    "                                )"

                    ' Cria o Resordset
                    If Not supCreateRecordset(locInstrucaoSQL, SU0_AbrangenciaRecordset.SU9_abr_Filial, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RS_DBExecuteSQL, SULibrary.modSUSQL.glbPlataforma) Then
                        supRollBack()
                        sbbButtonBar.Buttons("Grava").Enabled = False
                        supFechaForm()
                        Exit Sub
                    End If
                    ' The log call runs while the transaction is still open, before the commit.
                    supLogAtualizacao("Grava", "ALT INSTALACAOTCERSSIAPES")
                    supCommitTrans()
                Catch exp As Exception
                    supRollback()
                    Throw
                End Try

                ' A successful save ends like a failed one: the Grava button is disabled and the
                ' form closes.
                sbbButtonBar.Buttons("Grava").Enabled = False
                supFechaForm()
                Exit Sub
            Catch exp As Exception
                supTrataErro(Err, Nothing)
            Finally
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End Try
        End If
    End Sub

#End Region

#Region " Não permite limpar campos. Deve-se Abandonar Tela "

    ''' <summary>
    ''' Limpa does not clear any field; it only passes the agent field to supVoltaCampo.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            ' Coloca o cursor de espera
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            supVoltaCampo(mskcdAgente)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch exp As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region


    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Me.Form)
            locPrimeiraVez = True
            ' --------------------------------------------
            DoEvents6() ' Permite o Windows realizar outros eventos
            ' --------------------------------------------
            Leitura()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch exp As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Paint()
        Try
            If locPrimeiraVez = True Then
                locPrimeiraVez = 0
                supLimpaForm(Me.Form)

            End If
        Catch exp As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only the first row of the snapshot is used; if the query fails, the fields keep their
    ''' current text.
    ''' </summary>
    Private Sub Leitura()

        Dim Recordset As DAORecordset = Nothing



        If Not supCreateRecordset("SELECT * FROM SELLEBEXInstalacao", SU0_AbrangenciaRecordset.SU9_abr_Filial, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_Snapshot, SULibrary.modSUSQL.glbPlataforma, Recordset) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' When the table is empty or nrLote is null, the document field gets "1"; idOrgao is
        ' copied as stored and is not checked for null.
        If Recordset.EOF = False Then
            mskcdAgente.Text = Recordset("idOrgao").Value
            If IsNull(Recordset("nrLote").Value) = False Then
                mskCdDocumento.Text = Recordset("nrLote").Value
            Else
                mskCdDocumento.Text = "1"
            End If
        Else
            mskCdDocumento.Text = "1"
        End If

        Recordset.Close()
    End Sub

    Public Sub mskcdAgente_Leave()
        Try
            supValidaCampo(mskcdAgente)
        Catch exp As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdDocumento_Leave()
        Try

            ' Validation is skipped while the document field is still the active control, so the
            ' Leave event does not validate it then.
            If Me.Form.ActiveControl6 Is mskcdDocumento Then
                Exit Sub
            End If
            supValidaCampo(mskcdDocumento)

        Catch exp As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Public WithEvents mskcdAgente As SUControls.ISUMask
    Public WithEvents mskcdDocumento As SUControls.ISUMask
End Class

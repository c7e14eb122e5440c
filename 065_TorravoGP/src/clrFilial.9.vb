' Holds part of the controller behind the Filial form: field event handlers, a query that proposes
' the next free branch code, and routines that queue eSocial layout records. The Enter handlers
' move ocxTab to the tab that holds the field. The Leave handlers run supValidaCampo, and some
' numeric fields store "0" when left blank. The KeyPress handlers set KeyAscii to zero to drop
' keys that are not digits. Handler exceptions go to supTrataErro, while the eSocial routines show
' the translated error in a critical message box.
Imports SULibrary

Partial Public Class clrFilial
    Inherits SULibrary.SUControlador

    Public WithEvents Cmd_Gravarenumera As SUControls.ISUCommandButton
    Public WithEvents msknrCaixaPostal As SUControls.ISUMask

#Region "Procedimentos Anteriores"
    Private locNmLogradouro As String = "", locStringCGC As String = "", locChamada As String = ""
    Private LocInFicharegistro As String = ""
    Private glfdtDesativacaoAnt As String = ""

    Public Sub txtNrContaCorrente_Leave()
        Try
            supValidaCampo(txtnrContaCorrente)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtnrContaFGTS_Enter()
        Try
            TrocaTab(ocxTab, 2)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtNrContaFGTS_Leave()
        Try
            ' Exit Sub stops here when validation fails, so the blank-to-zero default and the jump
            ' to tab 3 happen only for an accepted value.
            If Not supValidaCampo(txtnrContaFGTS) Then Exit Sub
            If txtnrContaFGTS.Text = "" Then txtnrContaFGTS.Text = "0"
            ' The tab is switched before supVoltaCampo so that cboRegPt sits on the visible tab
            ' when focus is sent to it.
            TrocaTab(ocxTab, 3)
            supVoltaCampo(cboRegPt)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtNrFoneFax_Enter()
        Try
            TrocaTab(ocxTab, 1)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtNrFoneFax_KeyPress(ByRef KeyAscii As Short)
        Try
            ' Backspace (8) and ASCII digits 48 to 57 pass. Any other key, such as '-' (45),
            ' becomes 0 and is discarded.
            If Not (KeyAscii = 8 Or _
                    ((KeyAscii >= 48) And _
                     (KeyAscii <= 57))) Then _
                KeyAscii = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing) 'KeyPress
        End Try
    End Sub

    Public Sub txtNrFoneFax_Leave()
        Try
            If Not supValidaCampo(txtNrFoneFax) Then Exit Sub
            If Trim(txtNrFoneFax.Text) = "" Then txtNrFoneFax.Text = "0"
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtNrInscricaoEstadual_KeyPress(ByRef KeyAscii As Short)
        Try
            ' Unlike the phone fields, backspace is not let through here: only 48 to 57 survive,
            ' so KeyAscii 8 is also set to 0.
            If Not ((KeyAscii >= 48) And _
                  (KeyAscii <= 57)) Then _
                KeyAscii = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing) 'KeyPress
        End Try
    End Sub

    Public Sub txtNrInscricaoEstadual_Leave()
        Try
            supValidaCampo(txtNrInscricaoEstadual)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtNrTelefone_KeyPress(ByRef KeyAscii As Short)
        Try
            If Not (KeyAscii = 8 Or _
                    ((KeyAscii >= 48) And _
                     (KeyAscii <= 57))) Then _
                KeyAscii = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing) 'KeyPress
        End Try
    End Sub

    Public Sub txtNrTelefone_Leave()
        Try
            If Not supValidaCampo(txtNrTelefone) Then Exit Sub
            If Trim(txtNrTelefone.Text) = "" Then txtNrTelefone.Text = "0"
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region
#Region "Procedimentos eSocial"
    ''' <summary>
    ''' Proposes a code for a new branch by filling mskCdFilial with the lowest unused CdFilial.
    ''' </summary>
    Private Sub sequencia()
        Dim rs As VBLibrary.DAORecordset
        ' The first half of the union yields 1 when no row has CdFilial 1. The second half yields
        ' the smallest code whose successor is missing. Ascending order puts the lowest candidate
        ' first. Example: codes 1, 2 and 4 leave rows 2 and 4 without successors, so MIN is 2 and
        ' the result is 3. Codes 2 and 3 give 1 and 4, and 1 is read. Only a return of 0 counts as
        ' success; otherwise mskCdFilial is left as it was.
        If (Not supCreateRecordset(" SELECT 1 AS UltimoCod FROM Filial WHERE " &
                          "NOT EXISTS (SELECT 1 FROM Filial WHERE CdFilial = 1)" &
                          " Union" &
                          " SELECT MIN(CdFilial)+1 as UltimoCod" &
                          " FROM Filial TP1" &
                          " WHERE Not Exists (SELECT 1 FROM Filial TP2" &
                          " WHERE (TP1.CdFilial +1) = TP2.CdFilial )" &
                          " ORDER BY UltimoCod ASC",
                          0,
                          modComum.glbDataBaseEmpresa,
                          modComum.glbDatabaseEmpresaODBC,
                          SULibrary.TipoRecordset.Dynaset,
                          glbPlataforma,
                          rs)) = 0 Then
            If Not rs.EOF Then
                ' Candidates above 999 are not proposed; the field is capped at "999".
                If rs("UltimoCod").Value <= 999 Then
                    mskCdFilial.Text = rs("UltimoCod").Value
                Else
                    mskCdFilial.Text = "999"
                End If
            Else
                mskCdFilial.Text = "1"
            End If
            rs.Close()
        End If
    End Sub

    Private Sub EnviarParaFilaEsocial_S1000()

        Dim slayout As New clseSocialLayoutS1000
        Dim _Chave As New GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS1000

        Try

            ' Runs only when modComum.glbCdEmpresa equals the company code resolved from
            ' modeSocial's inscription type and number. Otherwise nothing is queued.
            If modComum.glbCdEmpresa = modeSocial.eSocial_RetornaCdEmpresa(modeSocial.glbTpInscricao, modeSocial.glbNrInscricao) Then
                'Quando altera sinalização de matriz/filial para filial, envia para a fila para alterar a tabela geral no portal
                If glfFilialMatrizAnt <> Me.chkFilialMatriz.Value Then
                    _Chave = slayout.ObterChave()
                    slayout.Alterar(_Chave)
                Else
                    'Ao sinalizar um uma filial como sendo uma Matriz [Filial Matriz = SIM], deverá enviar a alteração referente ao S-1000
                    'Se sinalizar que não é matriz, delega para sua matriz enviar para fila de envio, conforme regra de negócio
                    If Me.chkFilialMatriz.Value = 1 Then
                        _Chave = slayout.ObterChave()
                        slayout.Alterar(_Chave)
                    End If
                End If
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Builds an S1005 key from parCodigo and DataDesativacao and hands it to Incluir, Alterar or
    ''' Excluir according to parOperacao. Any other CRUD value queues nothing.
    ''' </summary>
    Private Sub EnviarParaFilaEsocial_S1005(parOperacao As CRUD, parCodigo As Short,
                                    Optional ByVal tpInsc As Short = 0,
                                    Optional ByVal nrInsc As String = "",
                                    Optional ByVal DataDesativacao As Date = #12/30/1899#)

        Dim slayout As New clseSocialLayoutS1005
        Dim _Chave As New GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS1005

        Try

            _Chave = slayout.ObterChave(parCodigo, DataDesativacao)

            Select Case parOperacao
                Case CRUD.Incluir : slayout.Incluir(_Chave)
                Case CRUD.Alterar : slayout.Alterar(_Chave)
                ' Only deletion overwrites TpInsc and NrInsc with the caller's values, so those
                ' optional arguments matter only here.
                Case CRUD.Excluir
                    _Chave.TpInsc = tpInsc
                    _Chave.NrInsc = nrInsc
                    slayout.Excluir(_Chave)
            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical)
        End Try

    End Sub

    Private Sub EnviarParaFilaEsocial_S1020(parOperacao As CRUD, parFilial As Short,
                                    Optional ByVal parcodLotacao As String = "",
                                    Optional ByVal DataDesativacao As Date = #12/30/1899#)

        Dim slayout As New clseSocialLayoutS1020
        Dim _Chave As New GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS1020

        Try

            ' The key is requested with Automatica generation and 0 as the third argument,
            ' together with the branch, lotação code and deactivation date.
            _Chave = slayout.ObterChave(GARMETIX.eSocial.Layouts.TipoGeracao.Automatica, parFilial, 0, parcodLotacao, DataDesativacao)

            Select Case parOperacao
                Case CRUD.Incluir : slayout.Incluir(_Chave)
                Case CRUD.Alterar : slayout.Alterar(_Chave)
                ' Deletion sets codLotacao on the key again from parcodLotacao before sending it.
                Case CRUD.Excluir
                    _Chave.codLotacao = parcodLotacao
                    slayout.Excluir(_Chave)
            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical)
        End Try

    End Sub
#End Region


    Public Sub ocxTab_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try
            ' A false result from ValidaTab cancels the switch, so the user stays on the current
            ' tab until it validates.
            If Not modRotinasForms.ValidaTab(Form, ocxTab) Then Cancel = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The form is handed to SUControlador, which the sup* helpers used above belong to.
    ''' </summary>
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class

' Manages part of the screen for transferring an employee's history between companies, branches
' and locations. It builds a location label from the company database that the transfer type and
' side select, and works out the next registration number in the destination database. It also
' finds the single other company in the company roll, loads the current person's name and resets
' the screen. Each database read goes through supCreateRecordset, which fills the shared
' glbSnapShot unless a named recordset is passed, so these reads must not overlap on glbSnapShot.
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports VBLibrary

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Class clrTransferenciaHistorico
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Controls are declared WithEvents so the class can handle their events; names ending in 0 and
    ''' 1 pair up the fields of the two sides of the transfer.
    ''' </summary>
    Public WithEvents chkAcerto As SUControls.ISUCheckBox
    Public WithEvents FraOrigem As SUControls.ISUFrame
    Public WithEvents FraDestino As SUControls.ISUFrame
    Public WithEvents mskcdFilial1 As SUControls.ISUMask
    Public WithEvents lbllotacao1 As SUControls.ISULabel
    Public WithEvents lbllotacao0 As SUControls.ISULabel

    ''' <summary>
    ''' Returns the masked lotacao code and name for the location PLocal, or an empty string when no
    ''' row matches or the recordset cannot be opened. When cboTpTransferencia is on its first
    ''' entry, PIndex picks the company field (0 or 1). That company's own database is used when it
    ''' equals glbCdEmpresa, and the destination database is used otherwise.
    ''' </summary>
    Private Function LeituraLotacao(PIndex As Short, PLocal As String) As String
        LeituraLotacao = ""
        Dim LocSQl = "Select * from Lotacao, Organograma "
        LocSQl = LocSQl & " where Lotacao.CdOrganograma = " & glbcdOrganogramaPrincipal
        ' Val turns a non-numeric tail into nothing, so a PLocal of "12A" queries cdLocal = 12,
        ' and a blank PLocal queries 0.
        LocSQl = LocSQl & " and cdLocal = " & Val(PLocal)
        LocSQl = LocSQl & " and Organograma.cdOrganograma = Lotacao.cdOrganograma"
        If cboTpTransferencia.ListIndex = 0 Then
            If PIndex = 0 Then
                If glbCdEmpresa = Val(mskcdEmpresa0.Text) Then
                    If Not supCreateRecordset(LocSQl, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Function
                    End If
                Else
                    ' A company code that is blank or zero skips the query and returns the "not
                    ' registered" text directly.
                    If Val(mskcdEmpresa0.Text) = 0 Then
                        LeituraLotacao = " - Não cadastrado"
                        Exit Function
                    Else
                        If Not supCreateRecordset(LocSQl, 0, LocDatabaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Function
                        End If
                    End If
                End If
            Else
                If PIndex = 1 Then
                    If glbCdEmpresa = Val(mskcdEmpresa1.Text) Then
                        If Not supCreateRecordset(LocSQl, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Function
                        End If
                    Else
                        If Val(mskcdEmpresa1.Text) = 0 Then
                            LeituraLotacao = " - Não cadastrado"
                            Exit Function
                        Else
                            If Not supCreateRecordset(LocSQl, 0, LocDatabaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                Exit Function
                            End If
                        End If
                    End If
                End If
            End If
        Else
            ' Any transfer type other than the first always reads the current company database,
            ' whatever PIndex is.
            If Not supCreateRecordset(LocSQl, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Function
            End If
        End If
        If glbSnapShot.EOF = False Then
            ' The cdLotacao is formatted with the organograma's dsMascara, then joined to
            ' nmLotacao with " - ".
            LeituraLotacao = supEditaMascara(glbSnapShot("cdLotacao").Value, glbSnapShot("dsMascara").Value) & " - " & glbSnapShot("nmLotacao").Value
        End If
        glbSnapShot.Close()
    End Function

    ''' <summary>
    ''' Returns the next registration number in the destination company's Funcionario table. It
    ''' returns 1 when the table is empty and 0 when the query cannot be opened.
    ''' </summary>
    Private Function LeituraMatricula() As Integer
        LeituraMatricula = 0
        If Not supCreateRecordset("select top 1 cdmatricula from Funcionario order by cdMatricula DESC", 0, LocDatabaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If
        If snpWork.EOF = False Then
            ' The last character of the highest cdMatricula is dropped before adding 1, so "1234"
            ' gives Val("123") + 1 = 124.
            LeituraMatricula = Val(Mid(snpWork("cdMatricula").Value, 1, Len(CStr(snpWork("cdMatricula").Value)) - 1)) + 1
        Else
            LeituraMatricula = 1
        End If
        snpWork.Close()
    End Function

    ''' <summary>
    ''' Returns the code of the other company only when exactly one company other than PEmpresa
    ''' exists. It returns 0 when there are none, when there are several, or when the query fails.
    ''' </summary>
    Private Function LeOutraEmpresa(PEmpresa As Short) As Short
        LeOutraEmpresa = 0
        If Not supCreateRecordset("Select * from RolEmpresas where cdEmpresa <>" & PEmpresa, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If
        If glbSnapShot.EOF = False Then
            ' Moving to the last row and back makes RecordCount cover the whole dynaset rather
            ' than only the rows visited so far.
            glbSnapShot.MoveLast(0)
            glbSnapShot.MoveFirst()
            If glbSnapShot.RecordCount = 1 Then
                LeOutraEmpresa = glbSnapShot("cdEmpresa").Value
            End If
            glbSnapShot.Close()
        End If
    End Function

    ''' <summary>
    ''' Loads the Pessoa row for glbCdPessoa into GlbSnpPessoa and sets glbnmFuncionario from it.
    ''' When no row exists, both globals are cleared and the recordset is closed; when a row is
    ''' found, the recordset stays open. Exceptions are passed to supTrataErro.
    ''' </summary>
    Private Sub Ler_Pessoa(parTela As VB6Form)

        Try

            'LerPessoa
            If Not supCreateRecordset("SELECT * FROM Pessoa WHERE cdPessoa = " & glbCdPessoa, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, GlbSnpPessoa) Then
                Exit Sub
            End If

            If GlbSnpPessoa.EOF = True Then
                glbCdPessoa = 0
                glbnmFuncionario = ""
                GlbSnpPessoa.Close()
            Else
                glbnmFuncionario = GlbSnpPessoa("nmFuncionario").Value
            End If

        Catch excpErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the screen to its starting state. It zeroes locExiste, locFilialProxima and
    ''' locLocalProximo and empties the transfer flag. It also clears and disables every input and
    ''' lookup button, disables Grava and Exclui, and restores the frame captions.
    ''' </summary>
    Private Sub LimpaCampo()

        locExiste = 0

        locinTransferencia.Value = ""
        chkAcerto.Value = 0
        chkAcerto.Enabled = False
        chkAcerto.Visible = False
        MskCdTipoDesligamento.Clear()
        MskCdTipoAdmissao.Clear()
        ' ListIndex -1 leaves no transfer type selected, so code that tests ListIndex = 0 sees
        ' neither type until the user picks one.
        cboTpTransferencia.ListIndex = -1
        cboTpTransferencia.Enabled = False
        mskcdEmpresa0.Clear()
        mskcdEmpresa1.Clear()
        mskcdFilial1.Clear()
        mskcdFilial0.Clear()
        locFilialProxima = 0
        mskCdLocal0.Clear()
        mskCdLocal1.Clear()
        locLocalProximo = 0
        lbllotacao0.Caption = ""
        lbllotacao1.Caption = ""
        txtMatricula0.Clear()
        mskContrato0.Clear()
        txtMatricula1.Clear()
        mskContrato1.Clear()

        MskCdTipoDesligamento.Enabled = False
        MskCdTipoAdmissao.Enabled = False
        mskcdEmpresa0.Enabled = False
        mskcdEmpresa1.Enabled = False
        mskcdFilial0.Enabled = False
        mskcdFilial1.Enabled = False
        mskCdLocal0.Enabled = False
        mskCdLocal1.Enabled = False
        txtMatricula0.Enabled = False
        txtMatricula1.Enabled = False
        mskContrato0.Enabled = False
        mskContrato1.Enabled = False
        cmdConsultaMatricula0.Enabled = False
        cmdConsultaMatricula1.Enabled = False

        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False

        FraOrigem.Text = "Origem"
        FraDestino.Text = "Destino"

    End Sub

End Class

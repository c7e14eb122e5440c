' Copies a folder's files into the destination folder and shows each file in ListFiles as it goes.
' If a copy fails, it deletes the destination company's files and stops. The class also checks the
' destination name fields and turns the input controls on or off as a group. It runs the database
' open and attached-table check against a newly created company by switching the global company
' code for a moment. TrataFiles needs locDestino to be set before it is called.
Imports GP.Comum.Classes
Imports Torravo.EN
Imports Torravo.NE
Imports GP.DAO
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods

Partial Public Class clrGeracaoEmpresa
    Inherits SULibrary.SUControlador

    Private dadosSelecaoFuncionario As New Seleciona

    Dim LocCaminho As String = ""
    Dim locOrigem As String = ""
    ''' <summary>
    ''' Target folder for TrataFiles, which appends a backslash and copies each file into it.
    ''' </summary>
    Dim locDestino As String = ""
    Dim locTipoProcesso As String = ""
    Dim DirName As String = ""
    Dim locMsg As String = ""
    Dim glfSQLDepTmpeSocial As String = ""

    Public WithEvents ListFiles As SUControls.ISUListBox
    Public WithEvents fraEmpresaDestino As SUControls.ISUFrame
    Public WithEvents Frame3D1 As SUControls.ISUFrame

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Private Sub TrataFiles(ByVal Path As String)
        Dim filename As Object = Nothing
        Dim Caminho As Object = Nothing

        ListFiles.Clear()
        Caminho = locDestino & "\"
        ' The first call lists Path, and each argument-less call at the end of the loop returns
        ' the next name until an empty string ends the loop.
        filename = Dir6(Path & "\", FileAttribute.Normal)
        Do Until filename = ""
            ' Errors do not jump out of the loop here, so each failure is found by reading
            ' Err.Number after FileCopy.
            On Error Resume Next
            ListFiles.AddItem(filename)
            ListFiles.ListIndex = ListFiles.ListCount - 1
            If supAmbienteDesktop() Then CObj(ListDir).Refresh()
            ListFiles.List(ListFiles.ListIndex) &= " > Atualizado"
            ' Clears any error left by the list or refresh calls so only the copy result is tested
            ' below.
            Err.Number = 0
            lblAviso.Caption = "Aguarde... Copiando o arquivo " & filename
            FileCopy(Path & "\" & filename, Caminho & filename)
            ' Error 76 means the destination path is gone. The code deletes the destination
            ' company folder, which is named by a four-digit code, so code 7 gives "...\0007\". It
            ' then tells the user and refreshes the company list.
            If Err.Number = 76 Then   'Arquivo nao encontrado.
                locOrigem = glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(Val(mskCdEmpresaDestino.Text), "0000", 0, 0) & "\"
                DeletaArquivos(locOrigem, mskCdEmpresaDestino.Text)
                supSMsgBox("Processo cancelado (erro na cópia dos arquivos), a empresa selecionada provavelmente foi excluida por outro usuário durante este processo. Aguarde a reorganização, e selecione outra empresa se for o caso.", 48)
                AcertaRol()
                AtualizaGrid()
                Exit Do
            ElseIf Err.Number <> 0 Then    'Erro inesperado
                supSMsgBox(CStr(Err.Number) & " - " & ErrorToString() & ".", 16)
                locOrigem = glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(Val(mskCdEmpresaDestino.Text), "0000", 0, 0) & "\"
                DeletaArquivos(locOrigem, mskCdEmpresaDestino.Text)
                GoTo ExitSub
            End If
            If supAmbienteDesktop() Then CObj(ListDir).Refresh()
            filename = Dir6()
        Loop

ExitSub:
    End Sub

    Public Sub txtNaEmpresaDestino_Leave()
        Try
            supValidaCampo(txtNaEmpresaDestino)
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtNmEmpresaDestino_Leave()
        Try
            If Not supValidaCampo(txtNmEmpresaDestino) Then Exit Sub

            ' Case-insensitive, so a name with "(cópia)" is also blanked and focus goes back to
            ' the field.
            If InStr(UCase(txtNmEmpresaDestino.Text), UCase("(Cópia)")) > 0 Then
                txtNmEmpresaDestino.Text = ""
                supVoltaCampo(txtNmEmpresaDestino)
                supSMsgBox("A sentença (Cópia) é reservada para a opção de duplicar a empresa.", 48)
            End If
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub subHabilitaControles(ByVal parHabilita As Boolean)
        If Not parHabilita Then
            grdSelecionaEmpresa.Enabled = False
            sbbButtonBar.Enabled = False
            fraEmpresaDestino.Enabled = False
            Frame3D1.Enabled = False
            mskCdEmpresaDestino.Enabled = False
            txtNaEmpresaDestino.Enabled = False
            txtNmEmpresaDestino.Enabled = False
            mskDtFolha.Enabled = False
            chkIncluiTabelas.Enabled = False
        Else
            sbbButtonBar.Enabled = True
            fraEmpresaDestino.Enabled = True
            Frame3D1.Enabled = True
            grdSelecionaEmpresa.Enabled = True
            mskCdEmpresaDestino.Enabled = True
            txtNaEmpresaDestino.Enabled = True
            txtNmEmpresaDestino.Enabled = True
            mskDtFolha.Enabled = True
            chkIncluiTabelas.Enabled = True
        End If
    End Sub

    Private Function ObterCodigoFialEmpresaAberta() As Integer
        Return empresaDAO.ObterFilial().CdFilial
    End Function

    ''' <summary>
    ''' Points the global company code at the new company for the open and the table check, then
    ''' restores the caller's code and reopens that company's database.
    ''' </summary>
    Private Sub CriarViewsGP(ByVal codigoEmpresaCrada As Short)
        Dim EmpresaCorrente As Short

        EmpresaCorrente = glbCdEmpresa
        glbCdEmpresa = codigoEmpresaCrada
        Abre_DataBaseEmpresaFisico()
        Verifica_Tabelas_Anexadas(Nothing, Nothing, True)
        glbCdEmpresa = EmpresaCorrente
        Abre_DataBaseEmpresaFisico()
    End Sub
End Class

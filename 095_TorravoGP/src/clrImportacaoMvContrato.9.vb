' Handles screen events for mapping database fields to parts of a .txt integration file. The grid
' tgrTabelaDB shows and edits rows of the shared array TabTabelaDBArquivo. A drag from the
' integration-file grid assigns a part number to a row and clears that number from every other
' row. The file-name field is checked and split into directory and name, kept in glfNmDiretorio
' and glfNmArquivo. Tab changes are blocked until ValidaTab accepts the form, and errors in most
' handlers go to supTrataErro.
Imports VB = Microsoft.VisualBasic
Imports Microsoft
Imports System.Windows.Forms
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrImportacaoMvContrato
  Inherits SUControlador
  
  Private glfNomeArquivo As String = ""
  Private glfNomeArquivoErro As String = ""
  Private glfRegistro As String = ""
  ''' <summary>
  ''' Fixed-length string of 14 characters.
  ''' </summary>
  Private glfNrRegistro As New VBLibrary.VB6FixedString(14)
  ''' <summary>
  ''' Fixed-length string of 5 characters.
  ''' </summary>
  Private glfNrErro As New VBLibrary.VB6FixedString(5)
  Private glfDsErro As String = ""
  Private glfNmDiretorio As String = ""             'Nome do Diretorio do Arquivo de Integração
  Private glfNmArquivo As String = ""               'Nome do Arquivo de Integração
  Private glfSQL As String = ""
  Private glfSitContrato As String = ""
  Private glfAchouSitContrato As String = ""
  Private glfCdFuncao As String = ""
  Private glfAchouCdFuncao As String = ""
  Private glfCdMotivo As String = ""
  Private glfAchouCdMotivo As String = ""
  Private glfCdCargo As String = ""
  Private glfAchouCdCargo As String = ""
  Private glfCdLocal As String = ""
  Private glfAchouCdLocal As String = ""
  Private glfCdEstruturaSal As String = ""
  Private glfAchouEstruturaSal As String = ""
#Region "Controles Visuais"

  Public Sub New(ByVal parForm As SUControls.ISUForm)
    MyBase.New(parForm)
  End Sub

  ''' <summary>
  ''' Copies nrcampoIntegracao2 from the selected integration-file row into nrCampoIntegracao of the
  ''' selected table row. Any other row holding the same value is then reset to "0", so no other row
  ''' shares the dropped part number.
  ''' </summary>
  Public Sub tgrTabelaDB_DragDrop _
 (ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single)
    Try
      ' The prompt appears only when the current cell already has text; answering No leaves every
      ' row unchanged.
      If tgrTabelaDB.ColumnText(tgrTabelaDB.ColumnIndex) <> "" Then
        If supFMsgBox("Confirma a alteração do número da parte?", vbYesNo + vbQuestion, 0) = vbNo Then
          Exit Sub
        End If
      End If

      TabTabelaDBArquivo(tgrTabelaDB.RowIndex).nrCampoIntegracao = TabArquivoIntegracao(tgrArquivoIntegracao.RowIndex).nrcampoIntegracao2
      tgrTabelaDB.Refresh(tgrTabelaDB.RowIndex)

      With Me
        ' The loop starts at 1, so element 0 is never compared or cleared. The comparison is
        ' between strings, so "1" and "01" count as different numbers.
        For .i = 1 To VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
          If TabTabelaDBArquivo(tgrTabelaDB.RowIndex).nrCampoIntegracao = TabTabelaDBArquivo(.i).nrCampoIntegracao And _
          .i <> tgrTabelaDB.RowIndex Then
            TabTabelaDBArquivo(.i).nrCampoIntegracao = "0"
          End If
        Next
      End With
      tgrTabelaDB.Refresh(0)

    Catch e As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub
  ''' <summary>
  ''' Supplies the trimmed text of columns 1 to 5 from the row's array entry; any other column
  ''' leaves Value untouched.
  ''' </summary>
  Public Sub TgrTabelaDB_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrTabelaDB.Fetch
    Try
      Select Case Col
        Case 1 : Value = Trim(TabTabelaDBArquivo(Row).nmCampoTraduzido)
        Case 2 : Value = Trim(TabTabelaDBArquivo(Row).nrCampoIntegracao)
        Case 3 : Value = Trim(TabTabelaDBArquivo(Row).inPosicaoInicial)
        Case 4 : Value = Trim(TabTabelaDBArquivo(Row).inQtdadeBytes)
        Case 5 : Value = Trim(TabTabelaDBArquivo(Row).dsConteudoInformado)
      End Select
    Catch e As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub
  Public Sub TgrTabelaDB_Enter()
    Try
      Call supTGGotFocus(tgrTabelaDB)
    Catch e As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub
  ''' <summary>
  ''' Writes the edited value back into TabTabelaDBArquivo, but only after supValidaCampo accepts
  ''' the grid.
  ''' </summary>
  Public Sub TgrTabelaDB_CellValidate _
 (ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrTabelaDB.CellValidate
    Try
      If Not supValidaCampo(tgrTabelaDB) Then Exit Sub
      Select Case Col
        Case 2 'Parte p/ Imagem
          ' An empty part number is stored as "0", the same value the drag-drop uses for a cleared
          ' row.
          If Value = "" Then Value = "0"
          TabTabelaDBArquivo(Row).nrCampoIntegracao = Trim(Value)
        Case 3 'Posição Inicial
          TabTabelaDBArquivo(Row).inPosicaoInicial = Trim(Value)
        Case 4 'Largura do Campo
          ' For example, "300" gives 300, so the edit is cancelled and the array keeps its old
          ' value. Non-numeric text gives 0 and passes.
          If Val(Value) > 255 Then
            supSMsgBox("Largura do campo inválida.", vbInformation)
            modRotinas.SendKeys("{HOME}", False)
            Cancel = True
            Exit Sub
          End If
          TabTabelaDBArquivo(Row).inQtdadeBytes = Trim(Value)
        Case 5 'Conteúdo informado
          TabTabelaDBArquivo(Row).dsConteudoInformado = Trim(Value)
      End Select
    Catch e As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

  Public Sub txtdsFormatacao_Leave()
    Try
      If Not supValidaCampo(txtdsFormatacao) Then Exit Sub
      If Not supCampoPreenchido(txtdsFormatacao) Then Exit Sub
      ' Builds the integration file name from the formatting, then moves focus to the file-name
      ' field.
      PreenchetxtNMArquivoIntegracao()   'Preenchimento da variavel txtNMArquivoIntegracao.Text
      Call supVoltaCampo(txtNMArquivoIntegracao)
    Catch e As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub
  Public Sub txtinDelimitadorData_KeyPress(ByRef KeyAscii As Short)
    Try
      Select Case KeyAscii
        ' Digits are discarded by zeroing the key, so the date delimiter cannot be a digit.
        Case vbKey0 To vbKey9 : KeyAscii = 0
      End Select
    Catch e As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub
  Public Sub txtNMArquivoIntegracao_Leave()
    'Define as variaveis objetivando tirar a extensão e o diretório do nome do arquivo
    If Not supValidaCampo(txtNMArquivoIntegracao) Then Exit Sub
    If Not supCampoPreenchido(txtNMArquivoIntegracao) Then Exit Sub
    ' The match is case-insensitive and can be anywhere in the text, so "C:\dados\mov.TXT" passes.
    If InStr(1, txtNMArquivoIntegracao.Text, ".txt", vbTextCompare) <= 0 Then
      supSMsgBox("Extensão do arquivo difere de .TXT", vbInformation)
      supVoltaCampo(txtNMArquivoIntegracao)
      Exit Sub
    End If

    glfNmDiretorio = "" : glfNmArquivo = ""
    ' InStr from Y finds the first backslash at or after Y, so scanning down from the end stops at
    ' the last one. For "C:\dados\mov.txt", Y=9 gives the directory "C:\dados\" and the name
    ' "mov.txt".
    For Y = Len(txtNMArquivoIntegracao.Text) To 1 Step -1
      If InStr(Y, txtNMArquivoIntegracao.Text, "\", vbTextCompare) > 0 Then
        glfNmDiretorio = Mid(txtNMArquivoIntegracao.Text, 1, InStr(Y, txtNMArquivoIntegracao.Text, "\", vbTextCompare))
        glfNmArquivo = Mid(txtNMArquivoIntegracao.Text, Len(glfNmDiretorio) + 1, Len(txtNMArquivoIntegracao.Text))
        Exit For
      End If
    Next

    ' With no backslash the directory stays empty and the whole text is the name.
    If glfNmArquivo = "" Then glfNmArquivo = txtNMArquivoIntegracao.Text

    ' Rejects names that begin with a dot, such as ".txt".
    If Left(glfNmArquivo, 1) = "." Or Left(glfNmArquivo, 2) = "\." Then
      supSMsgBox("Nome do arquivo inválido.", vbInformation)
      supVoltaCampo(txtNMArquivoIntegracao)
      Exit Sub
    End If

    ' From here errors are ignored rather than sent to supTrataErro. Dir returns an empty string
    ' when no file matches the path.
    On Error Resume Next
    If Dir(txtNMArquivoIntegracao.Text) = "" Then
      supSMsgBox("O caminho e/ou arquivo informado é inválido.", vbInformation)
      supVoltaCampo(txtNMArquivoIntegracao)
    End If
  End Sub
  Public Sub txtSeparadorCampo_KeyPress(ByRef KeyAscii As Short)
    Try
      Select Case KeyAscii
        ' Digits are discarded, so the field separator cannot be a digit.
        Case vbKey0 To vbKey9 : KeyAscii = 0
      End Select
    Catch e As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub
  Public Sub picPrincipal_Changing( _
  ByRef NextTab As Short, _
  ByRef Cancel As Boolean _
  )
    Try
      ' Cancels the tab switch whenever ValidaTab rejects the form's current tab.
      If Not ValidaTab(Me.Form, picPrincipal) Then Cancel = True
    Catch e As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub
  Public Sub txtSeparadorCampo_Leave()
    Try
      If Not supValidaCampo(txtSeparadorCampo) Then Exit Sub
      Select Case cboTipoFormatacao.ListIndex
        ' The separator is required only when the first formatting type is selected; other types
        ' skip the check.
        Case 0 : If Not supCampoPreenchido(txtSeparadorCampo) Then Exit Sub
      End Select
    Catch e As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub
  Public Sub picPrincipal_Click(ByRef value As Short)
    ' Both pages stay visible on either tab. Focus moves to the file-name field or to the grid,
    ' each only if that control is enabled.
    Select Case picPrincipal.Tab
      Case 0
        Pagina1.Visible = True
        Pagina2.Visible = True
        If Me.txtNMArquivoIntegracao.Enabled Then supVoltaCampo(Me.txtNMArquivoIntegracao)
      Case 1
        Pagina1.Visible = True
        Pagina2.Visible = True
        'Patch 12.1.33 - Estava voltando o campo, quando o grid não estava ativo, trazendo erro de invocação.
        If tgrTabelaDB.Enabled Then supVoltaCampo(Me.tgrTabelaDB)
    End Select
  End Sub
#End Region
End Class

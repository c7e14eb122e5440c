Imports System.Globalization
Imports System.IO
Imports System.Windows.Forms
Imports SUControls

''' <summary>
''' The checks a data-entry form makes on its fields, with the framework's messages: whether a
''' field should be validated now, whether it is filled (a number, a date, a CPF, a CNPJ), and
''' giving the focus back to a field (turning its tab first); also masks, the program's folder
''' and desktop or console running.
''' </summary>
Partial Public Module modSULIB

    ''' <summary>Set by a program that runs without windows (batch, service).</summary>
    Public glbModoConsole As Boolean

    ''' <summary>True when the program runs with windows for a user: an interactive session
    ''' (Windows) or an X display (Mono, which reports no session as interactive).</summary>
    Public Function supAmbienteDesktop() As Boolean
        If glbModoConsole Then Return False
        Return Environment.UserInteractive OrElse Not String.IsNullOrEmpty(Environment.GetEnvironmentVariable("DISPLAY"))
    End Function

    ''' <summary>True when the program runs without windows.</summary>
    Public Function supAmbienteConsole() As Boolean
        Return Not supAmbienteDesktop()
    End Function

    ''' <summary>The program's folder, without the final backslash.</summary>
    Public Function supCaminhoAplicacao() As String
        Dim entrada = Reflection.Assembly.GetEntryAssembly()
        Dim pasta = If(entrada IsNot Nothing, Path.GetDirectoryName(entrada.Location), AppDomain.CurrentDomain.BaseDirectory)
        Return pasta.TrimEnd("\"c, "/"c)
    End Function

    Private Function Controle(ByVal parCampo As Object) As Control
        Return TryCast(parCampo, Control)
    End Function

    Private Function TextoDe(ByVal parCampo As Object) As String
        Dim combo = TryCast(parCampo, ComboBox)
        If combo IsNot Nothing Then Return If(combo.SelectedIndex < 0 AndAlso combo.DropDownStyle = ComboBoxStyle.DropDownList, "", combo.Text)
        Dim grade = TryCast(parCampo, SUGrid)
        If grade IsNot Nothing Then Return If(grade.Rows > 0, "x", "")
        Return If(CStr(parCampo.Text), "")
    End Function

    ''' <summary>
    ''' Whether a field's Leave or Validate check should run now: not while its form is being
    ''' cleared or closed, not for a field that is disabled or hidden, and not when the focus went
    ''' to a control that causes no validation (the clear and cancel buttons, the button bar).
    ''' </summary>
    Public Function supValidaCampo(ByVal parCampo As Object) As Boolean
        Dim c = Controle(parCampo)
        If c Is Nothing Then Return True
        If Not c.Enabled OrElse Not c.Visible Then Return False
        Dim f = c.FindForm()
        If f Is Nothing Then Return True
        If glfFormsEmLimpeza.Contains(f) OrElse f.Disposing OrElse f.IsDisposed Then Return False
        Dim destino = AtivoMaisInterno(f)
        If destino IsNot Nothing AndAlso destino IsNot c AndAlso Not c.Contains(destino) AndAlso Not destino.CausesValidation Then Return False
        Return True
    End Function

    ''' <summary>The control that has the focus, inside containers.</summary>
    Private Function AtivoMaisInterno(ByVal parContainer As ContainerControl) As Control
        Dim ativo = parContainer.ActiveControl
        While TypeOf ativo Is ContainerControl AndAlso CType(ativo, ContainerControl).ActiveControl IsNot Nothing AndAlso TypeOf ativo IsNot SUMask
            ativo = CType(ativo, ContainerControl).ActiveControl
        End While
        Return ativo
    End Function

    ''' <summary>Forms that supLimpaForm is clearing (their fields' checks stay quiet).</summary>
    Friend ReadOnly glfFormsEmLimpeza As New HashSet(Of Form)

    ''' <summary>True when the field holds something; else the user is told that it must be
    ''' filled and the focus goes back to it.</summary>
    Public Function supCampoPreenchido(ByVal parCampo As Object, Optional ByVal parMensagem As String = "") As Boolean
        If TextoDe(parCampo).Trim() <> "" Then Return True
        supSMsgBox(If(parMensagem <> "", parMensagem, "Este campo tem conteúdo obrigatório."), MsgBoxStyle.Exclamation)
        supVoltaCampo(parCampo)
        Return False
    End Function

    ''' <summary>The same for a field on a page of a tab: the page (without parPagina, the one
    ''' holding the field) is shown before the focus goes back.</summary>
    Public Function supCampoPreenchidoTab(ByVal parCampo As Object, ByVal parTab As Object, Optional ByVal parPagina As Short = -1) As Boolean
        If TextoDe(parCampo).Trim() <> "" Then Return True
        supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
        supVoltaCampoComSSTab(parTab, parCampo, parPagina)
        Return False
    End Function

    ''' <summary>True when the field holds a number (not zero, with parObrigatorioDiferenteZero);
    ''' else the user is told and the focus goes back.</summary>
    Public Function supNumericoPreenchido(ByVal parCampo As Object, Optional ByVal parObrigatorioDiferenteZero As Boolean = False) As Boolean
        Dim t = TextoDe(parCampo).Trim()
        Dim numero As Decimal
        If t = "" OrElse Not Decimal.TryParse(t, NumberStyles.Number, CultureInfo.GetCultureInfo("pt-BR"), numero) Then
            supSMsgBox("Informe um valor numérico.", MsgBoxStyle.Exclamation)
        ElseIf parObrigatorioDiferenteZero AndAlso numero = 0 Then
            supSMsgBox("O valor deve ser diferente de zero.", MsgBoxStyle.Exclamation)
        Else
            Return True
        End If
        supVoltaCampo(parCampo)
        Return False
    End Function

    ''' <summary>Turns the tab to the page (without parPagina, to the page that holds the field)
    ''' and puts the focus on the field.</summary>
    Public Sub supVoltaCampoComSSTab(ByVal parTab As Object, ByVal parCampo As Object, Optional ByVal parPagina As Short = -1)
        Dim guia = TryCast(parTab, SUTab)
        If parPagina < 0 Then
            Dim c = TryCast(parCampo, Control)
            Do While c IsNot Nothing AndAlso Not (TypeOf c Is TabPage AndAlso c.Parent Is parTab)
                c = c.Parent
            Loop
            If c IsNot Nothing Then CType(parTab, TabControl).SelectedTab = CType(c, TabPage)
        ElseIf guia IsNot Nothing Then
            guia.Tab = parPagina
        ElseIf TypeOf parTab Is TabControl Then
            CType(parTab, TabControl).SelectedIndex = parPagina
        End If
        supVoltaCampo(parCampo)
    End Sub

    ''' <summary>Puts the focus on the field with its text selected.</summary>
    Public Sub supSelecionaCampo(ByVal parCampo As Object)
        supVoltaCampo(parCampo)
        Dim m = TryCast(parCampo, SUMask)
        If m IsNot Nothing Then m.TextBox.SelectAll() : Exit Sub
        Dim t = TryCast(parCampo, TextBoxBase)
        If t IsNot Nothing Then t.SelectAll()
    End Sub

    ''' <summary>True for a date the program can take (from 1753 on, as SQL Server stores).</summary>
    Public Function supIsDate(ByVal parValor As Object) As Boolean
        Dim texto = If(TypeOf parValor Is Control OrElse TypeOf parValor Is ISUMask, TextoDe(parValor), If(supIsNull(parValor), "", CStr(parValor)))
        Dim d As Date
        If Not Date.TryParse(texto, CultureInfo.GetCultureInfo("pt-BR"), DateTimeStyles.None, d) Then Return False
        Return d.Year >= 1753
    End Function

    ''' <summary>True when the field holds a valid date (not before parDataMinima when given);
    ''' else the user is told and the focus goes back.</summary>
    Public Function supValidaData(ByVal parCampo As Object, Optional ByVal parDataMinima As Object = Nothing) As Boolean
        If Not supIsDate(parCampo) Then
            supSMsgBox("Data inválida.", MsgBoxStyle.Exclamation)
        ElseIf Not supIsNull(parDataMinima) AndAlso supIsDate(parDataMinima) AndAlso CDate(TextoDe(parCampo)) < CDate(parDataMinima) Then
            supSMsgBox("A data não pode ser anterior a " & CDate(parDataMinima).ToString("dd/MM/yyyy") & ".", MsgBoxStyle.Exclamation)
        Else
            Return True
        End If
        supVoltaCampo(parCampo)
        Return False
    End Function

    ''' <summary>A valid date from the year parAnoMinimo on (a number or its text; "" for any); an
    ''' empty field passes when parVazioValido has the text the field shows empty.</summary>
    Public Function supValidaDataEx(ByVal parCampo As Object, Optional ByVal parVazioValido As String = "", Optional ByVal parAnoMinimo As Object = 1753) As Boolean
        Dim t = TextoDe(parCampo).Trim()
        If t = "" Then Return True
        Dim d As Date
        If Date.TryParse(t, CultureInfo.GetCultureInfo("pt-BR"), DateTimeStyles.None, d) AndAlso d.Year >= Val(Convert.ToString(parAnoMinimo)) Then Return True
        supSMsgBox("Data inválida.", MsgBoxStyle.Exclamation)
        supVoltaCampo(parCampo)
        Return False
    End Function

    ''' <summary>True when the text's digits make a valid CNPJ (14 digits, both check digits).</summary>
    Public Function supValidaCGCString(ByVal parCNPJ As String) As Boolean
        Dim d = New String(If(parCNPJ, "").Where(AddressOf Char.IsDigit).ToArray())
        If d.Length = 0 OrElse d.Length > 14 Then Return False
        d = d.PadLeft(14, "0"c)
        If d.Distinct().Count() = 1 Then Return False
        Dim pesos1 = {5, 4, 3, 2, 9, 8, 7, 6, 5, 4, 3, 2}
        Dim pesos2 = {6, 5, 4, 3, 2, 9, 8, 7, 6, 5, 4, 3, 2}
        Dim soma = 0
        For i = 0 To 11 : soma += (AscW(d(i)) - 48) * pesos1(i) : Next
        Dim dv1 = If(soma Mod 11 < 2, 0, 11 - soma Mod 11)
        If AscW(d(12)) - 48 <> dv1 Then Return False
        soma = 0
        For i = 0 To 12 : soma += (AscW(d(i)) - 48) * pesos2(i) : Next
        Dim dv2 = If(soma Mod 11 < 2, 0, 11 - soma Mod 11)
        Return AscW(d(13)) - 48 = dv2
    End Function

    ''' <summary>True when the field holds a valid CNPJ; else the user is told and the focus goes back.</summary>
    Public Function supValidaCGC(ByVal parCampo As Object) As Boolean
        If supValidaCGCString(TextoDe(parCampo)) Then Return True
        supSMsgBox("CNPJ inválido.", MsgBoxStyle.Exclamation)
        supVoltaCampo(parCampo)
        Return False
    End Function

    ''' <summary>True when the field holds a valid CPF; else the user is told and the focus goes back.</summary>
    Public Function supValidaCPF(ByVal parCampo As Object) As Boolean
        Dim digitos = New String(TextoDe(parCampo).Where(AddressOf Char.IsDigit).ToArray())
        If supValidaCPFString(digitos, True) Then Return True
        supSMsgBox("CPF inválido.", MsgBoxStyle.Exclamation)
        supVoltaCampo(parCampo)
        Return False
    End Function

    ''' <summary>Writes a code in a mask: each placeholder (9 # 0 X A) takes the next character of
    ''' the code, the other characters of the mask go in between ("1010203" with "9.99.99.99"
    ''' gives "1.01.02.03"); the mask stops where the code ends.</summary>
    Public Function supEditaMascara(ByVal parValor As Object, ByVal parMascara As String) As String
        Dim codigo = If(supIsNull(parValor), "", CStr(parValor).Trim())
        If String.IsNullOrEmpty(parMascara) Then Return codigo
        Dim sb As New Text.StringBuilder()
        Dim i = 0
        For Each m In parMascara
            If i >= codigo.Length Then Exit For
            If "9#0XA".IndexOf(Char.ToUpperInvariant(m)) >= 0 Then
                sb.Append(codigo(i))
                i += 1
            Else
                sb.Append(m)
            End If
        Next
        If i < codigo.Length Then sb.Append(codigo.Substring(i))
        Return sb.ToString()
    End Function

    ''' <summary>The first parNiveis levels of a mask or of a code written in it, the levels being
    ''' split by the mask's separators (what is not a letter, a digit or #): "01.02.003" or
    ''' "99.99.999" with 2 gives "01.02" or "99.99"; all of it when it has no more levels.</summary>
    Public Function supRetornaNNiveisMascara(ByVal parTexto As String, ByVal parNiveis As Integer) As String
        Dim t = If(parTexto, "")
        If parNiveis <= 0 Then Return ""
        Dim nivel = 1
        For i = 0 To t.Length - 1
            If Not Char.IsLetterOrDigit(t(i)) AndAlso t(i) <> "#"c Then
                If nivel = parNiveis Then Return t.Substring(0, i)
                nivel += 1
            End If
        Next
        Return t
    End Function

    ''' <summary>True for a mask's place of a character of the code (9 # 0 X A); the others are
    ''' the mask's separators.</summary>
    Private Function PosicaoMascara(ByVal parCaractere As Char) As Boolean
        Return "9#0XA".IndexOf(Char.ToUpperInvariant(parCaractere)) >= 0
    End Function

    ''' <summary>The code without its mask's characters, completed on the right with parCaractere up
    ''' to the mask's places ("31" with "#.#.##" and "0" gives "3100").</summary>
    Public Function supCompletaMascara(ByVal parCodigo As Object, ByVal parMascara As String, ByVal parCaractere As String) As String
        Dim codigo = supTiraMascara(If(supIsNull(parCodigo), "", CStr(parCodigo).Trim()))
        Dim posicoes = If(parMascara, "").Count(AddressOf PosicaoMascara)
        If codigo.Length >= posicoes OrElse String.IsNullOrEmpty(parCaractere) Then Return codigo
        Return codigo.PadRight(posicoes, parCaractere(0))
    End Function

    ''' <summary>The code one level up in its mask: its last level (the last one it fills, even in
    ''' part) taken off ("3100" or "31" with "#.#.##" give "31" and "3"); a code written in the mask
    ''' comes back in it ("3.1.00" gives "3.1").</summary>
    Public Function supDesceNivelMascara(ByVal parCodigo As Object, ByVal parMascara As String) As String
        Dim texto = If(supIsNull(parCodigo), "", CStr(parCodigo).Trim())
        Dim codigo = supTiraMascara(texto)
        Dim fimNivel As New List(Of Integer) From {0}
        Dim posicoes = 0
        For Each m In If(parMascara, "")
            If PosicaoMascara(m) Then
                posicoes += 1
            ElseIf posicoes > fimNivel.Last() Then
                fimNivel.Add(posicoes)
            End If
        Next
        Dim resultado = codigo.Substring(0, fimNivel.Where(Function(f) f < codigo.Length).DefaultIfEmpty(0).Max())
        Return If(codigo.Length < texto.Length, supEditaMascara(resultado, parMascara), resultado)
    End Function

    ''' <summary>The key typed at the end of a field that follows a mask: a separator of the mask
    ''' that comes next is written before a character of the code; the key is dropped (KeyAscii 0)
    ''' when it does not fit the place (a digit for 9 # 0, a letter or digit for X A) or the mask is
    ''' full. Control keys, and typing amid the text, are left as they are.</summary>
    Public Sub supDigitaMascara(ByVal parCampo As Object, ByRef KeyAscii As Short, ByVal parMascara As String)
        If KeyAscii < 32 OrElse String.IsNullOrEmpty(parMascara) Then Exit Sub
        Dim caixa As TextBox = If(TypeOf parCampo Is SUMask, CType(parCampo, SUMask).TextBox, TryCast(parCampo, TextBox))
        If caixa Is Nothing Then Exit Sub
        Dim pos = caixa.SelectionStart
        Dim texto = caixa.Text.Remove(pos, caixa.SelectionLength)
        If pos < texto.Length Then Exit Sub
        Dim tecla = ChrW(KeyAscii)
        If pos < parMascara.Length AndAlso Not PosicaoMascara(parMascara(pos)) AndAlso tecla = parMascara(pos) Then Exit Sub
        Dim separadores = ""
        While pos < parMascara.Length AndAlso Not PosicaoMascara(parMascara(pos))
            separadores &= parMascara(pos)
            pos += 1
        End While
        Dim cabe = pos < parMascara.Length AndAlso If("90#".IndexOf(parMascara(pos)) >= 0, Char.IsDigit(tecla), Char.IsLetterOrDigit(tecla))
        If Not cabe Then
            KeyAscii = 0
        ElseIf separadores <> "" Then
            caixa.Text = texto & separadores
            caixa.SelectionStart = caixa.TextLength
        End If
    End Sub

    ''' <summary>The text without the mask's characters (only letters and digits kept);
    ''' parRetirados tells how many were taken out.</summary>
    Public Function supTiraMascara(ByVal parTexto As String, Optional ByRef parRetirados As Integer = 0) As String
        Dim t = If(parTexto, "")
        Dim limpo = New String(t.Where(AddressOf Char.IsLetterOrDigit).ToArray())
        parRetirados = t.Length - limpo.Length
        Return limpo
    End Function

End Module

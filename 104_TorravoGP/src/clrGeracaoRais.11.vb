' Builds the single fixed-width type-1 line of the RAIS file for the company being processed and
' leaves it in the shared field glfdetalhe. It reads the company, branch and installation rows,
' then the branch address, phone, identity and contribution data, and writes each value at a fixed
' column with the VB Mid statement. The result is one of four layouts, chosen by the generic
' checkbox and the base year typed in mskAnoBase. Several shared fields are read or set on the way
' (glfNroSequencia, glfcdMunicTrabalhador, glbItemSelect, the PAT totals, glfTotReg_1 and
' glfReg_9_Gravado). The record is counted only when the build reaches its end.
Imports GP.BenefLib
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrGeracaoRais
    Inherits SUControlador

    ''' <summary>
    ''' Fills glfdetalhe in place; the caller is expected to write it out. On a failed recordset
    ''' open the method returns before counting the record. A missing branch or a missing
    ''' installation row shows a message and also returns without counting. Any exception goes to
    ''' supTrataErro, and the count is skipped then too.
    ''' </summary>
    Private Sub MontaRegistro_1()

        ' Company, branch, branch free-text address, installation, street position and percentage
        ' rows. Each is opened below and closed on the paths that use it.
        Dim rsEmpresa As DAORecordset
        Dim rsFilial As DAORecordset
        Dim rsEndFilial As DAORecordset
        Dim rsInstalacao As DAORecordset
        Dim rsLogradouro As DAORecordset
        Dim rsPercentual As DAORecordset

        Dim sSQL As String = ""
        Dim Endereco As String

        ' Scratch holder for the cleaned company name.
        Dim strTest As String
        ' Branch phone as text; its first two characters are the area code and the characters from
        ' the third on are the number.
        Dim strFone As String = ""

        Try

            ' No WHERE clause, so the fields below come from whichever company row the recordset
            ' is positioned on after opening.
            sSQL = "SELECT * 
                        FROM Empresa"
            ' Database choice used throughout: a grouped company or the logged-in company (snpRAIS
            ' cdEmpresa equal to glbCdEmpresa) reads from glbDataBaseEmpresa. Any other company
            ' reads from the destination database.
            If glfInEmpresaAgrupada = True Then
                If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, rsEmpresa) Then
                    Return
                End If
            Else
                If Me.snpRAIS("cdEmpresa").Value = glbCdEmpresa Then
                    If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, rsEmpresa) Then
                        Return
                    End If
                Else
                    If Not supCreateRecordset(sSQL, 0, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, CType(2, TipoRecordset), glbPlataforma, rsEmpresa) Then
                        Return
                    End If
                End If

            End If

            ' The branch code is appended as a bare number, so the value must be numeric text for
            ' the SQL to be valid.
            sSQL = "SELECT * 
                        FROM Filial 
                       WHERE cdFilial = "
            If glfInEmpresaAgrupada = True Then
                sSQL = sSQL & rsEmpresa!cdFilial.Value
            Else
                ' When totalising is checked and the company is not grouped, the branch comes from
                ' the combo text padded to four digits instead of from the company row. For
                ' example, a combo text of 7 gives "WHERE cdFilial = 0007".
                If chkTotaliza.Value <> 0 Then
                    sSQL = sSQL & VB6Methods.Format6(CType(cboFilial, ISUControl).Text, "0000", 0, 0)
                Else
                    sSQL = sSQL & rsEmpresa!cdFilial.Value
                End If
            End If

            ' Same database rule as the company query, written as one combined condition.
            If glfInEmpresaAgrupada = True Or Me.snpRAIS("cdEmpresa").Value = glbCdEmpresa Then
                If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, rsFilial) Then
                    Return
                End If
            Else
                If Not supCreateRecordset(sSQL, 0, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, CType(2, TipoRecordset), glbPlataforma, rsFilial) Then
                    Return
                End If
            End If

            ' Without a branch row there is no address or location to write, so the method stops
            ' and closes the two recordsets opened so far.
            If rsFilial.EOF = True Then
                supSMsgBox("Não encontrado filial.", vbCritical)
                rsFilial.Close()
                rsEmpresa.Close()
                Return
            End If

            ' Installation data is always read from the main company database, even when the
            ' company rows came from the destination database. Only the first row for glfAnoBase
            ' is used.
            sSQL = "SELECT TOP 1 * 
                        FROM InstalacaoRAIS
                       WHERE dtAnoBase = " & glfAnoBase
            If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, rsInstalacao) Then
                Return
            End If

            If rsInstalacao.EOF = True Then
                supSMsgBox("Não encontrado o registro de instalação da RAIS.", vbCritical)
                rsFilial.Close()
                rsEmpresa.Close()
                rsInstalacao.Close()
                Return
            End If
            ' Walks to the end and back so the cursor sits on the first row before its fields are
            ' read.
            rsInstalacao.MoveLast(0)
            rsInstalacao.MoveFirst()

            ' The generic layout is 428 characters and the other layout is 584. The buffer starts
            ' as spaces, so any position not written below stays blank.
            If chkGenerico.Value = 1 Then
                glfdetalhe = Space(428)
            Else
                glfdetalhe = Space(584)
            End If

            ' The Mid statement replaces characters in place and never changes the string's
            ' length. A shorter value leaves the remaining spaces, and a longer one is cut at the
            ' field width. Sequence 1 becomes "000001"; glfNroSequencia is not advanced here.
            Mid(glfdetalhe, 1, 6) = VB6Methods.Format6(glfNroSequencia, "000000", 0, 0)
            Mid(glfdetalhe, 7, 14) = VB6Methods.Format6(Me.snpRAIS("NrCGC").Value, "00000000000000", 0, 0)
            ' A two-digit prefix followed by a literal "1" fills three positions. For example, a
            ' prefix of 5 gives "051".
            Mid(glfdetalhe, 21, 3) = VB6Methods.Format6(Me.snpRAIS("NrPrefixo").Value, "00", 0, 0) & "1"

            ' Accents are removed and LimpaDados is applied, then the name is trimmed. A name
            ' longer than 52 characters is cut at 52 by Mid.
            strTest = funTiraAcentuacao(CStr(rsEmpresa!nmEmpresa.Value))
            strTest = Trim(LimpaDados(strTest, 1))
            Mid(glfdetalhe, 24, 52) = strTest

            ' A street number of 123 is written as "000123". A zero number is left as six spaces
            ' rather than zeros.
            If rsFilial!NrEndereco.Value <> 0 Then
                Mid(glfdetalhe, 116, 6) = VB6Methods.Format6(rsFilial!NrEndereco.Value, "000000", 0, 0)
            Else
                Mid(glfdetalhe, 116, 6) = "      "
            End If

            ' A null complement is written as 21 spaces; a longer complement is cut at 21.
            Mid(glfdetalhe, 122, 21) = If(modRotinas.IsNull(rsFilial!DsComplemento.Value), Space(21), rsFilial!DsComplemento.Value)

            ' A branch with no street code (0) takes its street, district and postal code from the
            ' EnderecoFilial table. Otherwise they come from the street lookup and
            ' PosicaoLogradouro. Both paths write the same three fields: 76 for 40, 143 for 19 and
            ' 162 for 8.
            If rsFilial!cdLogradouro.Value = 0 Then
                If glfInEmpresaAgrupada = True Then
                    sSQL = "SELECT * 
                                FROM EnderecoFilial 
                               WHERE cdFilial = " & rsEmpresa!cdFilial.Value

                    If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, rsEndFilial) Then
                        Return
                    End If
                Else
                    ' Uses the same branch-code choice as the Filial query so that the address
                    ' matches the branch already read.
                    If chkTotaliza.Value <> 0 Then
                        sSQL = "SELECT * 
                                    FROM EnderecoFilial 
                                   WHERE cdFilial = " & VB6Methods.Format6(CType(cboFilial, ISUControl).Text, "0000", 0, 0)
                    Else
                        sSQL = "SELECT * 
                                    FROM EnderecoFilial 
                                   WHERE cdFilial = " & rsEmpresa!cdFilial.Value
                    End If

                    If Me.snpRAIS("cdEmpresa").Value = glbCdEmpresa Then
                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, rsEndFilial) Then
                            Return
                        End If
                    Else
                        If Not supCreateRecordset(sSQL, 0, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, CType(2, TipoRecordset), glbPlataforma, rsEndFilial) Then
                            Return
                        End If
                    End If

                End If

                ' With no address row, the street and district are blank and the postal code is
                ' eight zeros.
                If rsEndFilial.EOF = True Then
                    Mid(glfdetalhe, 76, 40) = Space(40)
                    Mid(glfdetalhe, 143, 19) = Space(19)
                    Mid(glfdetalhe, 162, 8) = VB6Methods.Format6(0, "00000000", 0, 0)
                Else
                    If IsNullOrSpace(rsEndFilial!dsEndereco.Value) = True Then
                        Mid(glfdetalhe, 76, 40) = Space(40)
                    Else
                        Mid(glfdetalhe, 76, 40) = rsEndFilial!dsEndereco.Value
                    End If

                    ' A null or zero district code gives spaces. Otherwise the district name is
                    ' looked up by the branch's country, state and municipality, and cut to 19
                    ' characters.
                    If IsNullOrZero(rsEndFilial!cdBairro.Value) = True Then
                        Mid(glfdetalhe, 143, 19) = Space(19)
                    Else
                        Mid(glfdetalhe, 143, 19) = ProcuraBairro(rsFilial!cdPais.Value, rsFilial!cdUF.Value, rsFilial!cdMunicipio.Value, rsEndFilial!cdBairro.Value)
                    End If

                    ' A postal code such as 1310100 is written with a leading zero as "01310100",
                    ' because the field is always eight digits.
                    If IsNullOrZero(rsEndFilial!cdCep.Value) = True Then
                        Mid(glfdetalhe, 162, 8) = VB6Methods.Format6(0, "00000000", 0, 0)
                    Else
                        Mid(glfdetalhe, 162, 8) = VB6Methods.Format6(rsEndFilial!cdCep.Value, "00000000", 0, 0)
                    End If

                End If
                ' Closed on this path only; the street path closes its own recordset.
                rsEndFilial.Close()
            Else
                ' The street name is fetched before the position query because the query below
                ' reuses the same branch keys.
                Endereco = ProcuraLogradouro(rsFilial!cdPais.Value, rsFilial!cdUF.Value, rsFilial!cdMunicipio.Value, rsFilial!cdLogradouro.Value)

                ' The position row is keyed by all five branch location columns, including the
                ' segment number, and supplies the district, street type and postal code.
                sSQL = String.Format(
                    "SELECT * 
                             FROM PosicaoLogradouro 
                            WHERE CdPais       = {0}
                              AND cdUf         = {1}
                              AND cdMunicipio  = {2} 
                              AND CdLogradouro = {3} 
                              AND NrSegmento   = {4}", rsFilial!cdPais.Value, rsFilial!cdUF.Value, rsFilial!cdMunicipio.Value, rsFilial!cdLogradouro.Value, rsFilial!nrSegmento.Value)

                If glfInEmpresaAgrupada = True Then
                    If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, rsLogradouro) Then
                        Return
                    End If
                Else
                    If Me.snpRAIS("cdEmpresa").Value = glbCdEmpresa Then
                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, rsLogradouro) Then
                            Return
                        End If
                    Else
                        If Not supCreateRecordset(sSQL, 0, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, CType(2, TipoRecordset), glbPlataforma, rsLogradouro) Then
                            Return
                        End If
                    End If
                End If

                ' With no position row, the street name just fetched is not written. The street
                ' and district are left blank and the postal code is zeros.
                If rsLogradouro.EOF() = True Then
                    Mid(glfdetalhe, 143, 19) = Space(19)
                    Mid(glfdetalhe, 76, 40) = Space(40)
                    Mid(glfdetalhe, 162, 8) = "00000000"
                Else
                    Mid(glfdetalhe, 143, 19) = ProcuraBairro(rsFilial!cdPais.Value, rsFilial!cdUF.Value, rsFilial!cdMunicipio.Value, rsLogradouro!cdBairro.Value)
                    ' The street-type text, a space and the street name are joined, then cut at 40
                    ' characters by Mid.
                    Mid(glfdetalhe, 76, 40) = RTrim(ProcuraTpLogradouro(rsLogradouro!cdTipoLogradouro.Value)) & " " & RTrim(Endereco)
                    Mid(glfdetalhe, 162, 8) = VB6Methods.Format6(rsLogradouro!cdCep.Value, "00000000", 0, 0)
                End If
                rsLogradouro.Close()
            End If

            ' Two-digit state plus five-digit municipality. For example, state 35 and municipality
            ' 50308 give "3550308". The code is kept in a shared field as well as being written to
            ' the record.
            glfcdMunicTrabalhador = VB6Methods.Format6(rsFilial!cdUF.Value, "00", 0, 0) & VB6Methods.Format6(rsFilial!cdMunicipio.Value, "00000", 0, 0)
            Mid(glfdetalhe, 170, 7) = VB6Methods.Format6(rsFilial!cdUF.Value, "00", 0, 0) & VB6Methods.Format6(rsFilial!cdMunicipio.Value, "00000", 0, 0)

            ' Only the first 30 characters of the municipality name are kept.
            Mid(glfdetalhe, 177, 30) = Mid(ProcuraMunicipio(rsFilial!cdPais.Value, rsFilial!cdUF.Value, rsFilial!cdMunicipio.Value), 1, 30)
            ' The state lookup result is stored in glbItemSelect first. The two state characters
            ' are then taken from supRetiraRetorno, so keep these two steps in this order.
            glbItemSelect = ProcuraUF(rsFilial!cdPais.Value, rsFilial!cdUF.Value)

            Mid(glfdetalhe, 207, 2) = supRetiraRetorno()

            ' Val of the phone text decides whether a phone exists; a value of 0 or non-numeric
            ' text counts as no phone.
            If Val(rsFilial!nrFone.Value) > 0 Then
                strFone = rsFilial!nrFone.Value
                Mid(glfdetalhe, 209, 2) = VB6Methods.Format6(Mid(strFone, 1, 2), "00", 0, 0)

                ' From base year 2010 the number part is nine digits. For example, "1133334444"
                ' gives area "11" and number "033334444". Earlier years write eight digits and
                ' leave position 219 as a space.
                If Val(CType(mskAnoBase, ISUControl).Text) >= 2010 Then
                    If Trim(Mid(strFone, 3, 9)) <> "" Then
                        Mid(glfdetalhe, 211, 9) = VB6Methods.Format6(Mid(strFone, 3, 9), "000000000", 0, 0)
                    Else
                        Mid(glfdetalhe, 211, 9) = VB6Methods.Format6(0, "000000000", 0, 0)
                    End If
                Else
                    Mid(glfdetalhe, 211, 8) = VB6Methods.Format6(Mid(strFone, 3, 8), "00000000", 0, 0)
                End If
            Else
                ' No phone gives an area code of "00" and nine zeros.
                Mid(glfdetalhe, 209, 2) = VB6Methods.Format6(0, "00", 0, 0)
                Mid(glfdetalhe, 211, 9) = VB6Methods.Format6(0, "000000000", 0, 0)
            End If

            ' Generic layout from 2010 on. The pre-2010 generic branch below holds the same kinds
            ' of data shifted one position to the left. It also uses "X" or a space for the
            ' closing flag instead of "1" or "2".
            If chkGenerico.Value = 1 And Val(CType(mskAnoBase, ISUControl).Text) >= 2010 Then
                Mid(glfdetalhe, 220, 1) = VB6Methods.Format6(rsEmpresa!tpInscricao.Value, "0", 0, 0)
                ' "0" when snpRAIS holds at least one row, "1" when it is empty.
                Mid(glfdetalhe, 221, 1) = If(snpRAIS.RecordCount > 0, "0", "1")
                Mid(glfdetalhe, 222, 2) = VB6Methods.Format6(0, "00", 0, 0)
                Mid(glfdetalhe, 224, 12) = "000000000000"
                ' The generic layouts take the year from glfAnoBase. The non-generic layouts take
                ' it from the mskAnoBase text.
                Mid(glfdetalhe, 236, 4) = VB6Methods.Format6(glfAnoBase, "0000", 0, 0)

                If chkinEncerramento.Value <> 0 Then
                    Mid(glfdetalhe, 240, 1) = "1"
                Else
                    Mid(glfdetalhe, 240, 1) = "2"
                End If

                If chkinEncerramento.Value <> 0 Then
                    ' A closing date is written only when the box is checked and the text is a
                    ' valid date; otherwise eight zeros are written.
                    If VB6Methods.IsDate6(CType(mskDtEncerramento, ISUControl).Text) = True Then
                        Mid(glfdetalhe, 241, 8) = VB6Methods.Format6(CType(mskDtEncerramento, ISUControl).Text, "00000000", 0, 0)
                    Else
                        Mid(glfdetalhe, 241, 8) = "00000000"
                    End If
                Else
                    Mid(glfdetalhe, 241, 8) = "00000000"
                End If

                Mid(glfdetalhe, 249, 4) = VB6Methods.Format6(rsEmpresa!CdNaturezaJuridica.Value, "0000", 0, 0)
                ' Blanks the tail of the 428-character record up to its last position.
                Mid(glfdetalhe, 253, 171) = Space(171)
                Mid(glfdetalhe, 424, 5) = Space(5)
            ElseIf chkGenerico.Value = 1 And Val(CType(mskAnoBase, ISUControl).Text) < 2010 Then
                Mid(glfdetalhe, 219, 1) = VB6Methods.Format6(rsEmpresa!tpInscricao.Value, "0", 0, 0)
                Mid(glfdetalhe, 220, 1) = If(snpRAIS.RecordCount > 0, "0", "1")
                Mid(glfdetalhe, 221, 2) = VB6Methods.Format6(0, "00", 0, 0)
                Mid(glfdetalhe, 223, 12) = "000000000000"
                Mid(glfdetalhe, 235, 4) = VB6Methods.Format6(glfAnoBase, "0000", 0, 0)

                If chkinEncerramento.Value <> 0 Then
                    Mid(glfdetalhe, 239, 1) = "X"
                Else
                    Mid(glfdetalhe, 239, 1) = Space(1)
                End If

                If chkinEncerramento.Value <> 0 Then
                    If VB6Methods.IsDate6(CType(mskDtEncerramento, ISUControl).Text) = True Then
                        Mid(glfdetalhe, 240, 8) = VB6Methods.Format6(CType(mskDtEncerramento, ISUControl).Text, "00000000", 0, 0)
                    Else
                        Mid(glfdetalhe, 240, 8) = "00000000"
                    End If
                Else
                    Mid(glfdetalhe, 240, 8) = "00000000"
                End If

                Mid(glfdetalhe, 248, 1) = Space(66)
                Mid(glfdetalhe, 314, 12) = Space(12)
            Else
                ' Non-generic layout. Base years after 2011 use the wider layout, with four digits
                ' for owners and a type-of-point field. Years up to 2011 use the older layout,
                ' which is three positions shorter and orders the percentage fields differently.
                If Val(CType(mskAnoBase, ISUControl).Text) > 2011 Then

                    ' A null email gives 45 spaces; a longer email is cut at 45.
                    Mid(glfdetalhe, 220, 45) = If(modRotinas.IsNull(rsFilial!email.Value), Space(45), rsFilial!email.Value)
                    Mid(glfdetalhe, 265, 7) = VB6Methods.Format6(rsEmpresa!CdAtividadeEconomica.Value, "0000000", 0, 0)
                    Mid(glfdetalhe, 272, 4) = VB6Methods.Format6(rsEmpresa!CdNaturezaJuridica.Value, "0000", 0, 0)
                    Mid(glfdetalhe, 276, 4) = VB6Methods.Format6(rsInstalacao!nrProprietarios.Value, "0000", 0, 0)
                    Mid(glfdetalhe, 280, 2) = VB6Methods.Format6(rsInstalacao!DtMesDataBase.Value, "00", 0, 0)

                    ' Registration type 1 is written as "1", type 2 as "3", and any other value as
                    ' "0".
                    Select Case rsEmpresa!tpInscricao.Value
                        Case 1
                            Mid(glfdetalhe, 282, 1) = VB6Methods.Format6(rsEmpresa!tpInscricao.Value, "0", 0, 0)
                        Case 2
                            Mid(glfdetalhe, 282, 1) = "3"
                        Case Else
                            Mid(glfdetalhe, 282, 1) = "0"
                    End Select

                    Mid(glfdetalhe, 283, 1) = If(snpRAIS.RecordCount > 0, "0", "1")
                    Mid(glfdetalhe, 284, 2) = "00"
                    Mid(glfdetalhe, 286, 12) = "000000000000"
                    ' The year text is copied as typed, so it must already be four characters.
                    Mid(glfdetalhe, 298, 4) = CType(mskAnoBase, ISUControl).Text

                    ' Type "M" gives "1". Otherwise the small-company flag chooses between "2" and
                    ' "3".
                    If rsEmpresa!TpEmpresa.Value = "M" Then
                        Mid(glfdetalhe, 302, 1) = "1"
                    Else
                        If rsEmpresa!inPequenoPorte.Value Then
                            Mid(glfdetalhe, 302, 1) = "2"
                        Else
                            Mid(glfdetalhe, 302, 1) = "3"
                        End If
                    End If

                    ' A simplified-tax option value of 2 or 3 gives "1"; any other value gives
                    ' "2".
                    If rsEmpresa!inOptanteSimples.Value = 2 Or rsEmpresa!inOptanteSimples.Value = 3 Then
                        Mid(glfdetalhe, 303, 1) = "1"
                    Else
                        Mid(glfdetalhe, 303, 1) = "2"
                    End If

                    Mid(glfdetalhe, 304, 1) = If(rsInstalacao!inParticipaPat.Value, "1", "2")

                    ' The PAT totals are shared fields. They are reset here so that a company not
                    ' in PAT writes zeros instead of the totals left by an earlier call to
                    ' TotalizaPAT.
                    glfVlPAT = 0
                    glfAte5SM = 0
                    glfAcima5SM = 0

                    If rsInstalacao!inParticipaPat.Value Then
                        TotalizaPAT()
                    End If

                    Mid(glfdetalhe, 305, 6) = VB6Methods.Format6(glfAte5SM, "000000", 0, 0)
                    Mid(glfdetalhe, 311, 6) = VB6Methods.Format6(glfAcima5SM, "000000", 0, 0)

                    ' Percentages are looked up for this branch and base year first. If that row
                    ' is missing, the row with branch 0 is used as a company-wide default. If both
                    ' are missing, each of the six fields is "000".
                    sSQL = String.Format(
                                "SELECT * 
                                 FROM RAISPercentual
                                WHERE dtAnoBase = {0}
                                  AND cdFilial  = {1}",
                                CType(Me.mskAnoBase, ISUControl).Text, rsFilial!cdFilial.Value)

                    If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, rsPercentual) Then
                        Return
                    End If

                    If rsPercentual.EOF = True Then
                        rsPercentual.Close()

                        sSQL = String.Format(
                            "SELECT * 
                                     FROM RAISPercentual
                                    WHERE dtAnoBase = {0}
                                      AND cdFilial  = 0",
                            CType(Me.mskAnoBase, ISUControl).Text)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, rsPercentual) Then
                            Return
                        End If

                        If rsPercentual.EOF = True Then
                            Mid(glfdetalhe, 317, 3) = "000"
                            Mid(glfdetalhe, 320, 3) = "000"
                            Mid(glfdetalhe, 323, 3) = "000"
                            Mid(glfdetalhe, 326, 3) = "000"
                            Mid(glfdetalhe, 329, 3) = "000"
                            Mid(glfdetalhe, 332, 3) = "000"
                        Else
                            ' This layout starts with PcServicoProprio and ends with
                            ' PcAlimentacaoConvenio. The layout for years up to 2011 puts
                            ' PcAlimentacaoConvenio first.
                            Mid(glfdetalhe, 317, 3) = VB6Methods.Format6(rsPercentual!PcServicoProprio.Value, "000", 0, 0)
                            Mid(glfdetalhe, 320, 3) = VB6Methods.Format6(rsPercentual!PcAdmistracaoCozinha.Value, "000", 0, 0)
                            Mid(glfdetalhe, 323, 3) = VB6Methods.Format6(rsPercentual!PcRefeicaoConvenio.Value, "000", 0, 0)
                            Mid(glfdetalhe, 326, 3) = VB6Methods.Format6(rsPercentual!PcRefeicaoTransportada.Value, "000", 0, 0)
                            Mid(glfdetalhe, 329, 3) = VB6Methods.Format6(rsPercentual!PcCestaAlimento.Value, "000", 0, 0)
                            Mid(glfdetalhe, 332, 3) = VB6Methods.Format6(rsPercentual!PcAlimentacaoConvenio.Value, "000", 0, 0)
                        End If
                    Else
                        Mid(glfdetalhe, 317, 3) = VB6Methods.Format6(rsPercentual!PcServicoProprio.Value, "000", 0, 0)
                        Mid(glfdetalhe, 320, 3) = VB6Methods.Format6(rsPercentual!PcAdmistracaoCozinha.Value, "000", 0, 0)
                        Mid(glfdetalhe, 323, 3) = VB6Methods.Format6(rsPercentual!PcRefeicaoConvenio.Value, "000", 0, 0)
                        Mid(glfdetalhe, 326, 3) = VB6Methods.Format6(rsPercentual!PcRefeicaoTransportada.Value, "000", 0, 0)
                        Mid(glfdetalhe, 329, 3) = VB6Methods.Format6(rsPercentual!PcCestaAlimento.Value, "000", 0, 0)
                        Mid(glfdetalhe, 332, 3) = VB6Methods.Format6(rsPercentual!PcAlimentacaoConvenio.Value, "000", 0, 0)
                    End If

                    ' "1" when the closing box is checked, "2" when it is not.
                    Mid(glfdetalhe, 335, 1) = If(chkinEncerramento.Value <> 0, "1", "2")

                    If chkinEncerramento.Value <> 0 Then
                        If VB6Methods.IsDate6(CType(mskDtEncerramento, ISUControl).Text) = True Then
                            Mid(glfdetalhe, 336, 8) = VB6Methods.Format6(CType(mskDtEncerramento, ISUControl).Text, "00000000", 0, 0)
                        Else
                            Mid(glfdetalhe, 336, 8) = "00000000"
                        End If
                    Else
                        Mid(glfdetalhe, 336, 8) = "00000000"
                    End If

                    ' Each of the four contribution pairs writes a 14-digit CNPJ, or zeros when
                    ' the stored value is not positive.
                    If rsInstalacao!nrCGCAssociativa.Value > 0 Then
                        Mid(glfdetalhe, 344, 14) = VB6Methods.Format6(rsInstalacao!nrCGCAssociativa.Value, "00000000000000", 0, 0)
                    Else
                        Mid(glfdetalhe, 344, 14) = "00000000000000"
                    End If

                    If rsInstalacao!vlAssociativa.Value > 0 Then
                        ' Amounts are written in cents with no decimal point. For example, 123.45
                        ' becomes 12345 and is written as "000012345".
                        Mid(glfdetalhe, 358, 9) = VB6Methods.Format6(rsInstalacao!vlAssociativa.Value * 100, "000000000", 0, 0)
                    Else
                        Mid(glfdetalhe, 358, 9) = "000000000"
                    End If

                    If rsInstalacao!nrCGCSindical.Value > 0 Then
                        Mid(glfdetalhe, 367, 14) = VB6Methods.Format6(rsInstalacao!nrCGCSindical.Value, "00000000000000", 0, 0)
                    Else
                        Mid(glfdetalhe, 367, 14) = "00000000000000"
                    End If

                    If rsInstalacao!vlSindical.Value > 0 Then
                        Mid(glfdetalhe, 381, 9) = VB6Methods.Format6(rsInstalacao!vlSindical.Value * 100, "000000000", 0, 0)
                    Else
                        Mid(glfdetalhe, 381, 9) = "000000000"
                    End If

                    If rsInstalacao!nrCGCAssistencial.Value > 0 Then
                        Mid(glfdetalhe, 390, 14) = VB6Methods.Format6(rsInstalacao!nrCGCAssistencial.Value, "00000000000000", 0, 0)
                    Else
                        Mid(glfdetalhe, 390, 14) = "00000000000000"
                    End If

                    If rsInstalacao!vlAssistencial.Value > 0 Then
                        Mid(glfdetalhe, 404, 9) = VB6Methods.Format6(rsInstalacao!vlAssistencial.Value * 100, "000000000", 0, 0)
                    Else
                        Mid(glfdetalhe, 404, 9) = "000000000"
                    End If

                    If rsInstalacao!nrCGCConfederativa.Value > 0 Then
                        Mid(glfdetalhe, 413, 14) = VB6Methods.Format6(rsInstalacao!nrCGCConfederativa.Value, "00000000000000", 0, 0)
                    Else
                        Mid(glfdetalhe, 413, 14) = "00000000000000"
                    End If

                    If rsInstalacao!vlConfederativa.Value > 0 Then
                        Mid(glfdetalhe, 427, 9) = VB6Methods.Format6(rsInstalacao!vlConfederativa.Value * 100, "000000000", 0, 0)
                    Else
                        Mid(glfdetalhe, 427, 9) = "000000000"
                    End If

                    ' Always "1" here. The next field is "1" plus the centralising CNPJ when that
                    ' CNPJ is positive, and otherwise "2" plus 14 zeros.
                    Mid(glfdetalhe, 436, 1) = "1"
                    If rsInstalacao!nrCNPJCentralizadora.Value > 0 Then
                        Mid(glfdetalhe, 437, 1) = "1"
                        Mid(glfdetalhe, 438, 14) = VB6Methods.Format6(rsInstalacao!nrCNPJCentralizadora.Value, "00000000000000", 0, 0)
                    Else
                        Mid(glfdetalhe, 437, 1) = "2"
                        Mid(glfdetalhe, 438, 14) = VB6Methods.String6(14, "0")
                    End If

                    ' This flag depends on the associative amount, not on the associative CNPJ.
                    If rsInstalacao!vlAssociativa.Value > 0 Then
                        Mid(glfdetalhe, 452, 1) = "1"
                    Else
                        Mid(glfdetalhe, 452, 1) = "2"
                    End If

                    ' A null type of point is written as "00".
                    If modRotinas.IsNull(rsInstalacao!inTipoPonto.Value) Then
                        Mid(glfdetalhe, 453, 2) = "00"
                    Else
                        Mid(glfdetalhe, 453, 2) = VB6Methods.Format6(rsInstalacao!inTipoPonto.Value, "00", 0, 0)
                    End If

                    ' Blanks the positions after the last filled field.
                    Mid(glfdetalhe, 455, 85) = Space(85)
                    Mid(glfdetalhe, 540, 12) = Space(12)
                Else

                    ' Same content as the branch above, starting one position earlier. The owner
                    ' count has two digits here instead of four, and the later fields move three
                    ' positions.
                    Mid(glfdetalhe, 219, 45) = If(modRotinas.IsNull(rsFilial!email.Value), Space(45), rsFilial!email.Value)
                    Mid(glfdetalhe, 264, 7) = VB6Methods.Format6(rsEmpresa!CdAtividadeEconomica.Value, "0000000", 0, 0)
                    Mid(glfdetalhe, 271, 4) = VB6Methods.Format6(rsEmpresa!CdNaturezaJuridica.Value, "0000", 0, 0)
                    Mid(glfdetalhe, 275, 2) = VB6Methods.Format6(rsInstalacao!nrProprietarios.Value, "00", 0, 0)
                    Mid(glfdetalhe, 277, 2) = VB6Methods.Format6(rsInstalacao!DtMesDataBase.Value, "00", 0, 0)

                    Select Case rsEmpresa!tpInscricao.Value
                        Case 1
                            Mid(glfdetalhe, 279, 1) = VB6Methods.Format6(rsEmpresa!tpInscricao.Value, "0", 0, 0)
                        Case 2
                            Mid(glfdetalhe, 279, 1) = "3"
                        Case Else
                            Mid(glfdetalhe, 279, 1) = "0"
                    End Select

                    Mid(glfdetalhe, 280, 1) = If(snpRAIS.RecordCount > 0, "0", "1")
                    Mid(glfdetalhe, 281, 2) = "00"
                    Mid(glfdetalhe, 283, 12) = "000000000000"
                    ' Year text copied as typed, as in the later layout.
                    Mid(glfdetalhe, 295, 4) = CType(mskAnoBase, ISUControl).Text

                    If rsEmpresa!TpEmpresa.Value = "M" Then
                        Mid(glfdetalhe, 299, 1) = "1"
                    Else
                        If rsEmpresa!inPequenoPorte.Value Then
                            Mid(glfdetalhe, 299, 1) = "2"
                        Else
                            Mid(glfdetalhe, 299, 1) = "3"
                        End If
                    End If

                    If rsEmpresa!inOptanteSimples.Value = 2 Or rsEmpresa!inOptanteSimples.Value = 3 Then
                        Mid(glfdetalhe, 300, 1) = "1"
                    Else
                        Mid(glfdetalhe, 300, 1) = "2"
                    End If

                    Mid(glfdetalhe, 301, 1) = If(rsInstalacao!inParticipaPat.Value, "1", "2")

                    ' Same reset of the shared PAT totals before an optional TotalizaPAT call.
                    glfVlPAT = 0
                    glfAte5SM = 0
                    glfAcima5SM = 0

                    If rsInstalacao!inParticipaPat.Value Then
                        TotalizaPAT()
                    End If

                    Mid(glfdetalhe, 302, 6) = VB6Methods.Format6(glfAte5SM, "000000", 0, 0)
                    Mid(glfdetalhe, 308, 6) = VB6Methods.Format6(glfAcima5SM, "000000", 0, 0)

                    ' Same branch-then-branch-0-then-zeros fallback as the later layout. Here
                    ' PcAlimentacaoConvenio takes the first slot.
                    sSQL = String.Format(
                                 "SELECT * 
                                 FROM RAISPercentual
                                WHERE dtAnoBase = {0}
                                  AND cdFilial  = {1}",
                                 CType(Me.mskAnoBase, ISUControl).Text, rsFilial!cdFilial.Value)

                    If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, rsPercentual) Then
                        Return
                    End If

                    If rsPercentual.EOF = True Then
                        rsPercentual.Close()

                        sSQL = String.Format(
                            "SELECT * 
                                     FROM RAISPercentual
                                    WHERE dtAnoBase = {0}
                                      AND cdFilial  = 0",
                            CType(Me.mskAnoBase, ISUControl).Text)

                        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, rsPercentual) Then
                            Return
                        End If

                        If rsPercentual.EOF = True Then
                            Mid(glfdetalhe, 314, 3) = "000"
                            Mid(glfdetalhe, 317, 3) = "000"
                            Mid(glfdetalhe, 320, 3) = "000"
                            Mid(glfdetalhe, 323, 3) = "000"
                            Mid(glfdetalhe, 326, 3) = "000"
                            Mid(glfdetalhe, 329, 3) = "000"
                        Else
                            Mid(glfdetalhe, 314, 3) = VB6Methods.Format6(rsPercentual!PcAlimentacaoConvenio.Value, "000", 0, 0)
                            Mid(glfdetalhe, 317, 3) = VB6Methods.Format6(rsPercentual!PcServicoProprio.Value, "000", 0, 0)
                            Mid(glfdetalhe, 320, 3) = VB6Methods.Format6(rsPercentual!PcAdmistracaoCozinha.Value, "000", 0, 0)
                            Mid(glfdetalhe, 323, 3) = VB6Methods.Format6(rsPercentual!PcRefeicaoConvenio.Value, "000", 0, 0)
                            Mid(glfdetalhe, 326, 3) = VB6Methods.Format6(rsPercentual!PcRefeicaoTransportada.Value, "000", 0, 0)
                            Mid(glfdetalhe, 329, 3) = VB6Methods.Format6(rsPercentual!PcCestaAlimento.Value, "000", 0, 0)
                        End If

                    Else
                        Mid(glfdetalhe, 314, 3) = VB6Methods.Format6(rsPercentual!PcAlimentacaoConvenio.Value, "000", 0, 0)
                        Mid(glfdetalhe, 317, 3) = VB6Methods.Format6(rsPercentual!PcServicoProprio.Value, "000", 0, 0)
                        Mid(glfdetalhe, 320, 3) = VB6Methods.Format6(rsPercentual!PcAdmistracaoCozinha.Value, "000", 0, 0)
                        Mid(glfdetalhe, 323, 3) = VB6Methods.Format6(rsPercentual!PcRefeicaoConvenio.Value, "000", 0, 0)
                        Mid(glfdetalhe, 326, 3) = VB6Methods.Format6(rsPercentual!PcRefeicaoTransportada.Value, "000", 0, 0)
                        Mid(glfdetalhe, 329, 3) = VB6Methods.Format6(rsPercentual!PcCestaAlimento.Value, "000", 0, 0)
                    End If

                    Mid(glfdetalhe, 332, 1) = If(chkinEncerramento.Value <> 0, "1", "2")

                    If chkinEncerramento.Value <> 0 Then
                        If VB6Methods.IsDate6(CType(mskDtEncerramento, ISUControl).Text) = True Then
                            Mid(glfdetalhe, 333, 8) = VB6Methods.Format6(CType(mskDtEncerramento, ISUControl).Text, "00000000", 0, 0)
                        Else
                            Mid(glfdetalhe, 333, 8) = "00000000"
                        End If
                    Else
                        Mid(glfdetalhe, 333, 8) = "00000000"
                    End If

                    ' The four CNPJ and amount pairs follow the same rules as the later layout,
                    ' three positions to the left.
                    If rsInstalacao!nrCGCAssociativa.Value > 0 Then
                        Mid(glfdetalhe, 341, 14) = VB6Methods.Format6(rsInstalacao!nrCGCAssociativa.Value, "00000000000000", 0, 0)
                    Else
                        Mid(glfdetalhe, 341, 14) = "00000000000000"
                    End If

                    If rsInstalacao!vlAssociativa.Value > 0 Then
                        Mid(glfdetalhe, 355, 9) = VB6Methods.Format6(rsInstalacao!vlAssociativa.Value * 100, "000000000", 0, 0)
                    Else
                        Mid(glfdetalhe, 355, 9) = "000000000"
                    End If

                    If rsInstalacao!nrCGCSindical.Value > 0 Then
                        Mid(glfdetalhe, 364, 14) = VB6Methods.Format6(rsInstalacao!nrCGCSindical.Value, "00000000000000", 0, 0)
                    Else
                        Mid(glfdetalhe, 364, 14) = "00000000000000"
                    End If

                    If rsInstalacao!vlSindical.Value > 0 Then
                        Mid(glfdetalhe, 378, 9) = VB6Methods.Format6(rsInstalacao!vlSindical.Value * 100, "000000000", 0, 0)
                    Else
                        Mid(glfdetalhe, 378, 9) = "000000000"
                    End If

                    If rsInstalacao!nrCGCAssistencial.Value > 0 Then
                        Mid(glfdetalhe, 387, 14) = VB6Methods.Format6(rsInstalacao!nrCGCAssistencial.Value, "00000000000000", 0, 0)
                    Else
                        Mid(glfdetalhe, 387, 14) = "00000000000000"
                    End If

                    If rsInstalacao!vlAssistencial.Value > 0 Then
                        Mid(glfdetalhe, 401, 9) = VB6Methods.Format6(rsInstalacao!vlAssistencial.Value * 100, "000000000", 0, 0)
                    Else
                        Mid(glfdetalhe, 401, 9) = "000000000"
                    End If

                    If rsInstalacao!nrCGCConfederativa.Value > 0 Then
                        Mid(glfdetalhe, 410, 14) = VB6Methods.Format6(rsInstalacao!nrCGCConfederativa.Value, "00000000000000", 0, 0)
                    Else
                        Mid(glfdetalhe, 410, 14) = "00000000000000"
                    End If

                    If rsInstalacao!vlConfederativa.Value > 0 Then
                        Mid(glfdetalhe, 424, 9) = VB6Methods.Format6(rsInstalacao!vlConfederativa.Value * 100, "000000000", 0, 0)
                    Else
                        Mid(glfdetalhe, 424, 9) = "000000000"
                    End If

                    ' Same fixed "1", centralising CNPJ and associative flag as the later layout.
                    ' This layout has no type-of-point field.
                    Mid(glfdetalhe, 433, 1) = "1"

                    If rsInstalacao!nrCNPJCentralizadora.Value > 0 Then
                        Mid(glfdetalhe, 434, 1) = "1"
                        Mid(glfdetalhe, 435, 14) = VB6Methods.Format6(rsInstalacao!nrCNPJCentralizadora.Value, "00000000000000", 0, 0)
                    Else
                        Mid(glfdetalhe, 434, 1) = "2"
                        Mid(glfdetalhe, 435, 14) = VB6Methods.String6(14, "0")
                    End If

                    If rsInstalacao!vlAssociativa.Value > 0 Then
                        Mid(glfdetalhe, 449, 1) = "1"
                    Else
                        Mid(glfdetalhe, 449, 1) = "2"
                    End If

                    ' Blanks the tail after the last filled field.
                    Mid(glfdetalhe, 450, 90) = Space(90)
                    Mid(glfdetalhe, 540, 12) = Space(12)

                End If

            End If

            ' Verificar se nao esta utilizando acentuacao
            glfdetalhe = funTiraAcentuacao(glfdetalhe)

            ' Closed only on this successful path.
            rsEmpresa.Close()
            rsFilial.Close()
            rsInstalacao.Close()

            ' Counts one more type-1 record and clears glfReg_9_Gravado after a successful build.
            ' A return or an exception earlier in the method skips both steps.
            glfTotReg_1 += 1
            glfReg_9_Gravado = False

        Catch ex As Exception
            ' Errors are passed to supTrataErro with the VB Err object; glfdetalhe keeps whatever
            ' had been written before the failure.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class

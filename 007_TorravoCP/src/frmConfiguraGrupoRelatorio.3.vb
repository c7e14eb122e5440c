' Two alternative loader methods fill two list controls: List1 gets report-group captions and
' lstGrupoRelatorio gets six-digit report codes written as strings. CarregaListBoxCP loads the
' larger set, 19 captions and 209 codes, and CarregaListBoxOR loads a smaller set, 6 captions and
' 59 codes, into the same two controls. Neither method clears either control before adding, so
' whatever the controls already hold stays in them, and running both methods, or one of them
' twice, puts both sets into the same controls. Every addItem call in both methods passes -1 as
' its second argument.
Partial Public Class frmConfiguraGrupoRelatorio
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Loads the larger caption and code set. The code gives the entries no order other than the
    ''' sequence of these calls, so moving, inserting or deleting a line changes where that entry,
    ''' and every entry after it, sits relative to the others.
    ''' </summary>
    Private Sub CarregaListBoxCP()

  ' The numbers trailing these captions are not the captions' positions. "Empenho Extra" is the
  ' fifth caption but is marked 6, and "Recursos Antecip." and "Cotas Trimestrais" are both marked
  ' 19. Use the call sequence, not those notes, when working out where a caption sits.
  List1.addItem("Tabelas", -1)                    ' ' 1
 List1.addItem("Razão de Contas", -1)            '' 2
  List1.addItem("Diários", -1)                    '3
  List1.addItem("Empenho Orçament.", -1)          '4
  List1.addItem("Empenho Extra", -1)              '6
  List1.addItem("Empenho de Restos", -1)          '7
  List1.addItem("Credor", -1)                      '9
  List1.addItem("Unidade Financeira", -1)          '11
  ' "Receita" is added before "Despesa" here, which is the reverse of CarregaListBoxOR. As a
  ' result a caption's place differs between the two sets: "Receita" is the ninth caption here but
  ' the third caption there.
  List1.addItem("Receita", -1)                     '12
  List1.addItem("Despesa", -1)                     '13
  List1.addItem("Financeiros", -1)                '14
  List1.addItem("Gerenciais", -1)                  '16
  List1.addItem("Anexos", -1)                      '18
  List1.addItem("Recursos Antecip.", -1)           '19
  List1.addItem("Cotas Trimestrais", -1)               '19
  List1.addItem("Centro de Custos", -1)                '11 - teste 2.8
  List1.addItem("Reserva de Saldo", -1)                '11 - teste 2.9
  List1.addItem("Anexos do TCU", -1)               '21
  List1.addItem("Lei Respons. Fiscal", -1)        '22

        ' The codes are passed as six-character strings. This opening run goes 400001 to 400019
        ' without gaps, then jumps straight to 400031.
        lstGrupoRelatorio.addItem("400001", -1)
        lstGrupoRelatorio.addItem("400002", -1)
        lstGrupoRelatorio.addItem("400003", -1)
        lstGrupoRelatorio.addItem("400004", -1)
        lstGrupoRelatorio.addItem("400005", -1)
        lstGrupoRelatorio.addItem("400006", -1)
        lstGrupoRelatorio.addItem("400007", -1)
        lstGrupoRelatorio.addItem("400008", -1)
        lstGrupoRelatorio.addItem("400009", -1)
        lstGrupoRelatorio.addItem("400010", -1)
        lstGrupoRelatorio.addItem("400011", -1)
        lstGrupoRelatorio.addItem("400012", -1)
        lstGrupoRelatorio.addItem("400013", -1)
        lstGrupoRelatorio.addItem("400014", -1)
        lstGrupoRelatorio.addItem("400015", -1)
        lstGrupoRelatorio.addItem("400016", -1)
        lstGrupoRelatorio.addItem("400017", -1)
        lstGrupoRelatorio.addItem("400018", -1)
        lstGrupoRelatorio.addItem("400019", -1)
        lstGrupoRelatorio.addItem("400031", -1)
        lstGrupoRelatorio.addItem("400032", -1)
        lstGrupoRelatorio.addItem("400033", -1)
        lstGrupoRelatorio.addItem("400034", -1)
        lstGrupoRelatorio.addItem("400035", -1)
        lstGrupoRelatorio.addItem("401048", -1)
        lstGrupoRelatorio.addItem("401050", -1)
        lstGrupoRelatorio.addItem("401051", -1)
        lstGrupoRelatorio.addItem("401052", -1)
        lstGrupoRelatorio.addItem("401072", -1)
        lstGrupoRelatorio.addItem("401075", -1)
        lstGrupoRelatorio.addItem("401076", -1)
        lstGrupoRelatorio.addItem("401232", -1)
        lstGrupoRelatorio.addItem("402047", -1)
        lstGrupoRelatorio.addItem("402099", -1)
        lstGrupoRelatorio.addItem("402105", -1)
        lstGrupoRelatorio.addItem("402106", -1)
        lstGrupoRelatorio.addItem("402119", -1)
        lstGrupoRelatorio.addItem("402183", -1)
        lstGrupoRelatorio.addItem("403049", -1)
        lstGrupoRelatorio.addItem("403053", -1)
        lstGrupoRelatorio.addItem("403054", -1)
        lstGrupoRelatorio.addItem("403057", -1)
        lstGrupoRelatorio.addItem("403058", -1)
        ' Codes within a shared prefix are not in numeric order. For example, "403055" comes after
        ' "403058", and "403056" comes after "403063". Sorting the codes would therefore not
        ' reproduce the sequence these calls build.
        lstGrupoRelatorio.addItem("403055", -1)
        lstGrupoRelatorio.addItem("403060", -1)
        lstGrupoRelatorio.addItem("403059", -1)
        lstGrupoRelatorio.addItem("403061", -1)
        lstGrupoRelatorio.addItem("403063", -1)
        lstGrupoRelatorio.addItem("403056", -1)
        lstGrupoRelatorio.addItem("403062", -1)
        lstGrupoRelatorio.addItem("403088", -1)
        lstGrupoRelatorio.addItem("403157", -1)
        lstGrupoRelatorio.addItem("403158", -1)
        lstGrupoRelatorio.addItem("403159", -1)
        lstGrupoRelatorio.addItem("403185", -1)
        lstGrupoRelatorio.addItem("403187", -1)
        lstGrupoRelatorio.addItem("403300", -1)
        lstGrupoRelatorio.addItem("403301", -1)
        lstGrupoRelatorio.addItem("404064", -1)
        lstGrupoRelatorio.addItem("404066", -1)
        lstGrupoRelatorio.addItem("404068", -1)
        lstGrupoRelatorio.addItem("404070", -1)
        lstGrupoRelatorio.addItem("405065", -1)
        lstGrupoRelatorio.addItem("405067", -1)
        lstGrupoRelatorio.addItem("405069", -1)
        lstGrupoRelatorio.addItem("405082", -1)
        lstGrupoRelatorio.addItem("405083", -1)
        lstGrupoRelatorio.addItem("405198", -1)
        lstGrupoRelatorio.addItem("406085", -1)
        lstGrupoRelatorio.addItem("406044", -1)
        lstGrupoRelatorio.addItem("406045", -1)
        lstGrupoRelatorio.addItem("406086", -1)
        lstGrupoRelatorio.addItem("406087", -1)
        lstGrupoRelatorio.addItem("406092", -1)
        lstGrupoRelatorio.addItem("406277", -1)
        lstGrupoRelatorio.addItem("407080", -1)
        lstGrupoRelatorio.addItem("407071", -1)
        lstGrupoRelatorio.addItem("407122", -1)
        lstGrupoRelatorio.addItem("408042", -1)
        lstGrupoRelatorio.addItem("408073", -1)
        lstGrupoRelatorio.addItem("408146", -1)
        lstGrupoRelatorio.addItem("408172", -1)
        lstGrupoRelatorio.addItem("409089", -1)
        lstGrupoRelatorio.addItem("409112", -1)
        lstGrupoRelatorio.addItem("409043", -1)
        lstGrupoRelatorio.addItem("409134", -1)
        lstGrupoRelatorio.addItem("409041", -1)
        lstGrupoRelatorio.addItem("409118", -1)
        lstGrupoRelatorio.addItem("409107", -1)
        lstGrupoRelatorio.addItem("409136", -1)
        lstGrupoRelatorio.addItem("409133", -1)
        lstGrupoRelatorio.addItem("409145", -1)
        lstGrupoRelatorio.addItem("409090", -1)
        lstGrupoRelatorio.addItem("409128", -1)
        lstGrupoRelatorio.addItem("409125", -1)
        lstGrupoRelatorio.addItem("409102", -1)
        lstGrupoRelatorio.addItem("409131", -1)
        lstGrupoRelatorio.addItem("409111", -1)
        lstGrupoRelatorio.addItem("409120", -1)
        lstGrupoRelatorio.addItem("409110", -1)
        lstGrupoRelatorio.addItem("409000", -1)
        lstGrupoRelatorio.addItem("409142", -1)
        lstGrupoRelatorio.addItem("409220", -1)
        lstGrupoRelatorio.addItem("410121", -1)
        lstGrupoRelatorio.addItem("410177", -1)
        lstGrupoRelatorio.addItem("410178", -1)
        lstGrupoRelatorio.addItem("410182", -1)
        lstGrupoRelatorio.addItem("410176", -1)
        ' "410000" is added here, again on the next line, and a third time after "410137". All
        ' three copies are added, so each one is a separate entry in lstGrupoRelatorio and pushes
        ' every later code one place further down.
        lstGrupoRelatorio.addItem("410000", -1)
        lstGrupoRelatorio.addItem("410000", -1)
        lstGrupoRelatorio.addItem("410137", -1)
        lstGrupoRelatorio.addItem("410000", -1)
        lstGrupoRelatorio.addItem("410098", -1)
        lstGrupoRelatorio.addItem("410097", -1)
        lstGrupoRelatorio.addItem("410094", -1)
        lstGrupoRelatorio.addItem("410213", -1)
        lstGrupoRelatorio.addItem("410189", -1)
        lstGrupoRelatorio.addItem("410221", -1)
        lstGrupoRelatorio.addItem("410236", -1)
        lstGrupoRelatorio.addItem("410235", -1)
        lstGrupoRelatorio.addItem("411114", -1)
        lstGrupoRelatorio.addItem("411130", -1)
        lstGrupoRelatorio.addItem("411138", -1)
        lstGrupoRelatorio.addItem("411139", -1)
        lstGrupoRelatorio.addItem("411109", -1)
        lstGrupoRelatorio.addItem("411117", -1)
        lstGrupoRelatorio.addItem("411096", -1)
        lstGrupoRelatorio.addItem("411074", -1)
        lstGrupoRelatorio.addItem("411093", -1)
        lstGrupoRelatorio.addItem("411095", -1)
        lstGrupoRelatorio.addItem("411135", -1)
        lstGrupoRelatorio.addItem("411200", -1)
        lstGrupoRelatorio.addItem("411169", -1)
        lstGrupoRelatorio.addItem("411171", -1)
        lstGrupoRelatorio.addItem("411143", -1)
        lstGrupoRelatorio.addItem("411170", -1)
        lstGrupoRelatorio.addItem("411214", -1)
        lstGrupoRelatorio.addItem("411178", -1)
        lstGrupoRelatorio.addItem("411223", -1)
        lstGrupoRelatorio.addItem("411228", -1)
        lstGrupoRelatorio.addItem("411226", -1)
        lstGrupoRelatorio.addItem("411225", -1)
        lstGrupoRelatorio.addItem("411229", -1)
        lstGrupoRelatorio.addItem("411231", -1)
        lstGrupoRelatorio.addItem("412101", -1)
        lstGrupoRelatorio.addItem("412079", -1)
        lstGrupoRelatorio.addItem("412123", -1)
        lstGrupoRelatorio.addItem("412113", -1)
        lstGrupoRelatorio.addItem("412124", -1)
        lstGrupoRelatorio.addItem("412127", -1)
        lstGrupoRelatorio.addItem("412126", -1)
        lstGrupoRelatorio.addItem("412104", -1)
        lstGrupoRelatorio.addItem("412084", -1)
        lstGrupoRelatorio.addItem("412091", -1)
        lstGrupoRelatorio.addItem("412103", -1)
        lstGrupoRelatorio.addItem("412175", -1)
        lstGrupoRelatorio.addItem("412179", -1)
        lstGrupoRelatorio.addItem("412174", -1)
        lstGrupoRelatorio.addItem("412115", -1)
        lstGrupoRelatorio.addItem("412116", -1)
        lstGrupoRelatorio.addItem("412129", -1)
        lstGrupoRelatorio.addItem("412188", -1)
        ' "413157" to "413159" share their last three digits with "403157" to "403159" added
        ' earlier. They are still different strings, so both triples appear in the list.
        lstGrupoRelatorio.addItem("413157", -1)
        lstGrupoRelatorio.addItem("413158", -1)
        lstGrupoRelatorio.addItem("413159", -1)
        lstGrupoRelatorio.addItem("414204", -1)
        lstGrupoRelatorio.addItem("414203", -1)
        lstGrupoRelatorio.addItem("414202", -1)
        lstGrupoRelatorio.addItem("414205", -1)
        lstGrupoRelatorio.addItem("414206", -1)
        lstGrupoRelatorio.addItem("415208", -1)
        lstGrupoRelatorio.addItem("415040", -1)
        lstGrupoRelatorio.addItem("415209", -1)
        lstGrupoRelatorio.addItem("415212", -1)
        lstGrupoRelatorio.addItem("416211", -1)
        lstGrupoRelatorio.addItem("416210", -1)
        lstGrupoRelatorio.addItem("417233", -1)
        lstGrupoRelatorio.addItem("417234", -1)
        lstGrupoRelatorio.addItem("417239", -1)
        lstGrupoRelatorio.addItem("417240", -1) 'Anexo XV – Transferências de Recursos Destinados às Despesas com Ações e Serviços de Saúde por ente da Federação
        lstGrupoRelatorio.addItem("417241", -1) 'Anexo XVI – Restos a Pagar Inscritos Indevidamente e Sem Disponibilidade Financeira Até 30 de Abril do Exercício Financeiro de 2000
        lstGrupoRelatorio.addItem("417242", -1)
        lstGrupoRelatorio.addItem("417243", -1)
        lstGrupoRelatorio.addItem("417247", -1)
        lstGrupoRelatorio.addItem("417248", -1)
        lstGrupoRelatorio.addItem("417249", -1)
        lstGrupoRelatorio.addItem("417250", -1)
        lstGrupoRelatorio.addItem("417251", -1)
        lstGrupoRelatorio.addItem("417252", -1)
        lstGrupoRelatorio.addItem("417253", -1)
        lstGrupoRelatorio.addItem("417254", -1)
        lstGrupoRelatorio.addItem("417255", -1)
        lstGrupoRelatorio.addItem("417256", -1)
        lstGrupoRelatorio.addItem("417257", -1)
        lstGrupoRelatorio.addItem("417258", -1)

        ' A final run of fourteen codes, all starting with "418", closes the list. After it, this
        ' method has added 209 entries to lstGrupoRelatorio, counting each duplicate separately.
        lstGrupoRelatorio.addItem("418520", -1)
        lstGrupoRelatorio.addItem("418521", -1)
        lstGrupoRelatorio.addItem("418524", -1)
        lstGrupoRelatorio.addItem("418537", -1)
        lstGrupoRelatorio.addItem("418522", -1)
        lstGrupoRelatorio.addItem("418538", -1)
        lstGrupoRelatorio.addItem("418523", -1)
        lstGrupoRelatorio.addItem("418532", -1)
        lstGrupoRelatorio.addItem("418531", -1)
        lstGrupoRelatorio.addItem("418536", -1)
        lstGrupoRelatorio.addItem("418527", -1)
        lstGrupoRelatorio.addItem("418540", -1)
        lstGrupoRelatorio.addItem("418528", -1)
        lstGrupoRelatorio.addItem("418539", -1)

    End Sub

    ''' <summary>
    ''' Loads the smaller set into the same two controls. It shares only some captions and codes
    ''' with CarregaListBoxCP, so an entry's place in one set cannot be assumed to match its place
    ''' in the other.
    ''' </summary>
    Private Sub CarregaListBoxOR()

        ' Adds six captions, and "Plurianual" appears only in this set. The trailing numbers are
        ' notes, not positions: "Despesa" is the second caption here but is marked 13.
        List1.addItem("Tabelas", -1)                    ' ' 1
        List1.addItem("Despesa", -1)                     '13
        List1.addItem("Receita", -1)                     '12
        List1.addItem("Gerenciais", -1)                  '16
        List1.addItem("Anexos", -1)                      '18
        List1.addItem("Plurianual", -1)                  '"15"

        ' Begins with the same "400001" to "400012" run as CarregaListBoxCP, then skips to
        ' "400018", "400032" and "400033", giving fifteen codes that start with "400".
        lstGrupoRelatorio.addItem("400001", -1)
        lstGrupoRelatorio.addItem("400002", -1)
        lstGrupoRelatorio.addItem("400003", -1)
        lstGrupoRelatorio.addItem("400004", -1)
        lstGrupoRelatorio.addItem("400005", -1)
        lstGrupoRelatorio.addItem("400006", -1)
        lstGrupoRelatorio.addItem("400007", -1)
        lstGrupoRelatorio.addItem("400008", -1)
        lstGrupoRelatorio.addItem("400009", -1)
        lstGrupoRelatorio.addItem("400010", -1)
        lstGrupoRelatorio.addItem("400011", -1)
        lstGrupoRelatorio.addItem("400012", -1)
        lstGrupoRelatorio.addItem("400018", -1)
        lstGrupoRelatorio.addItem("400032", -1)
        lstGrupoRelatorio.addItem("400033", -1)
        ' "409048" appears only in this method, while CarregaListBoxCP has "401048" in its place.
        ' Codes that share trailing digits are separate values and cannot stand in for each other.
        lstGrupoRelatorio.addItem("409048", -1)
        lstGrupoRelatorio.addItem("409089", -1)
        lstGrupoRelatorio.addItem("409043", -1)
        lstGrupoRelatorio.addItem("409041", -1)
        lstGrupoRelatorio.addItem("409118", -1)
        lstGrupoRelatorio.addItem("409107", -1)
        lstGrupoRelatorio.addItem("409120", -1)
        lstGrupoRelatorio.addItem("409133", -1)
        lstGrupoRelatorio.addItem("409022", -1)
        lstGrupoRelatorio.addItem("409112", -1)
        lstGrupoRelatorio.addItem("409134", -1)
        lstGrupoRelatorio.addItem("409142", -1)
        ' Codes starting with "408" come after the "409" block here, whereas in CarregaListBoxCP
        ' they come before it. The two loaders follow no common ordering of prefixes.
        lstGrupoRelatorio.addItem("408050", -1)
        lstGrupoRelatorio.addItem("408042", -1)
        lstGrupoRelatorio.addItem("408073", -1)
        lstGrupoRelatorio.addItem("408021", -1)
        lstGrupoRelatorio.addItem("408177", -1)
        lstGrupoRelatorio.addItem("411114", -1)
        lstGrupoRelatorio.addItem("411109", -1)
        lstGrupoRelatorio.addItem("411096", -1)
        lstGrupoRelatorio.addItem("411074", -1)
        lstGrupoRelatorio.addItem("411093", -1)
        lstGrupoRelatorio.addItem("411095", -1)
        lstGrupoRelatorio.addItem("411200", -1)
        lstGrupoRelatorio.addItem("412101", -1)
        lstGrupoRelatorio.addItem("412079", -1)
        lstGrupoRelatorio.addItem("412123", -1)
        lstGrupoRelatorio.addItem("412113", -1)
        lstGrupoRelatorio.addItem("412124", -1)
        lstGrupoRelatorio.addItem("412127", -1)
        lstGrupoRelatorio.addItem("412126", -1)
        lstGrupoRelatorio.addItem("412104", -1)
        lstGrupoRelatorio.addItem("412129", -1)
        lstGrupoRelatorio.addItem("412100", -1)
        lstGrupoRelatorio.addItem("412077", -1)
        lstGrupoRelatorio.addItem("412078", -1)
        lstGrupoRelatorio.addItem("412046", -1)
        lstGrupoRelatorio.addItem("412222", -1)
        ' Six codes starting with "405" close the list, bringing this method's total to 59 entries
        ' in lstGrupoRelatorio. The last five of them carry descriptive notes on their own lines.
        lstGrupoRelatorio.addItem("405132", -1)
        lstGrupoRelatorio.addItem("405155", -1)  'balanço plurianual
        lstGrupoRelatorio.addItem("405108", -1)  '"Balanço Orçamentário - Ações por Projeto/Atividade"
        lstGrupoRelatorio.addItem("405152", -1) 'Metas Físicas previstos
        lstGrupoRelatorio.addItem("405153", -1) 'Metas Físicas Realizado
        lstGrupoRelatorio.addItem("405224", -1) 'Despesa por Local - Gráfico

    End Sub

End Class

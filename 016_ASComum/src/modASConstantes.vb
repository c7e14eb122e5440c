''' <summary>
''' Shared constants: a run of Integer markers, each equal to the digits in its own name and larger
''' than the one declared before it, a .NET date format and a Short value 9990. Kept ascending, the
''' markers let code test a stored number with &lt; or &gt;=, so a new one must exceed the last. The
''' format uses MM, not mm (minutes), so day 5 of month 3 prints as 05/03 and four year digits.
''' Being Const, these values are compiled into each referencing assembly, which must be rebuilt
''' after a change.
''' </summary>
Public Module modASConstantes
    Public Const CNT_VERSAO_5150100 As Integer = 5150100
    Public Const CNT_VERSAO_5150101 As Integer = 5150101
    Public Const CNT_VERSAO_5150102 As Integer = 5150102
    Public Const CNT_VERSAO_5150103 As Integer = 5150103
    Public Const CNT_VERSAO_5150104 As Integer = 5150104
    Public Const CNT_VERSAO_5150105 As Integer = 5150105
    Public Const CNT_VERSAO_5150106 As Integer = 5150106
    Public Const CNT_VERSAO_5150107 As Integer = 5150107
    Public Const CNT_VERSAO_5150108 As Integer = 5150108
    Public Const CNT_VERSAO_5150109 As Integer = 5150109
    Public Const CNT_VERSAO_5150110 As Integer = 5150110
    Public Const CNT_VERSAO_5150111 As Integer = 5150111
    Public Const CNT_VERSAO_5150500 As Integer = 5150500
    Public Const CNT_VERSAO_5150501 As Integer = 5150501
    Public Const CNT_VERSAO_5150502 As Integer = 5150502
    Public Const CNT_VERSAO_5150503 As Integer = 5150503
    Public Const CNT_VERSAO_5150505 As Integer = 5150505
    Public Const CNT_VERSAO_5150506 As Integer = 5150506
    Public Const CNT_VERSAO_5150507 As Integer = 5150507
    Public Const CNT_VERSAO_5150508 As Integer = 5150508
    Public Const CNT_VERSAO_5150510 As Integer = 5150510
    Public Const CNT_VERSAO_5150511 As Integer = 5150511
    Public Const CNT_VERSAO_5150513 As Integer = 5150513
    Public Const CNT_VERSAO_5160100 As Integer = 5160100
    Public Const CNT_VERSAO_5160101 As Integer = 5160101
    Public Const CNT_VERSAO_5160102 As Integer = 5160102
    Public Const CNT_VERSAO_5160103 As Integer = 5160103
    Public Const CNT_VERSAO_5160104 As Integer = 5160104
    Public Const CNT_VERSAO_5160105 As Integer = 5160105
    Public Const CNT_VERSAO_5160106 As Integer = 5160106
    Public Const CNT_VERSAO_5160107 As Integer = 5160107
    Public Const CNT_VERSAO_5160108 As Integer = 5160108
    Public Const CNT_VERSAO_5160200 As Integer = 5160200
    Public Const CNT_VERSAO_5160201 As Integer = 5160201
    Public Const CNT_VERSAO_5160202 As Integer = 5160202
    Public Const CNT_VERSAO_5160203 As Integer = 5160203
    Public Const CNT_VERSAO_5160204 As Integer = 5160204
    Public Const CNT_VERSAO_5160205 As Integer = 5160205
    Public Const CNT_VERSAO_5160206 As Integer = 5160206
    Public Const CNT_VERSAO_5160207 As Integer = 5160207
    Public Const CNT_VERSAO_5160208 As Integer = 5160208
    Public Const CNT_VERSAO_5160209 As Integer = 5160209
    Public Const CNT_VERSAO_5160210 As Integer = 5160210
    Public Const CNT_VERSAO_5160211 As Integer = 5160211
    Public Const CNT_VERSAO_5170102 As Integer = 5170102
    Public Const CNT_VERSAO_5170103 As Integer = 5170103
    Public Const CNT_VERSAO_5170104 As Integer = 5170104
    Public Const CNT_VERSAO_5170105 As Integer = 5170105
    Public Const CNT_VERSAO_5170106 As Integer = 5170106
    Public Const CNT_VERSAO_5170107 As Integer = 5170107
    Public Const CNT_VERSAO_5170108 As Integer = 5170108
    Public Const CNT_VERSAO_5170109 As Integer = 5170109
    Public Const CNT_VERSAO_5170110 As Integer = 5170110
    Public Const CNT_VERSAO_5170111 As Integer = 5170111
    Public Const CNT_VERSAO_5170112 As Integer = 5170112
    Public Const CNT_VERSAO_5170113 As Integer = 5170113
    Public Const CNT_VERSAO_5170114 As Integer = 5170114
    Public Const CNT_VERSAO_5170115 As Integer = 5170115
    Public Const CNT_VERSAO_5170116 As Integer = 5170116
    Public Const CNT_VERSAO_5170117 As Integer = 5170117
    Public Const CNT_VERSAO_5170118 As Integer = 5170118
    Public Const CNT_VERSAO_5170119 As Integer = 5170119
    Public Const CNT_VERSAO_5170120 As Integer = 5170120
    Public Const CNT_VERSAO_5170121 As Integer = 5170121
    Public Const CNT_VERSAO_5170122 As Integer = 5170122
    Public Const CNT_VERSAO_5170124 As Integer = 5170124
    Public Const CNT_VERSAO_5170125 As Integer = 5170125
    Public Const CNT_VERSAO_5170126 As Integer = 5170126
    Public Const CNT_VERSAO_5170127 As Integer = 5170127
    Public Const CNT_VERSAO_5170128 As Integer = 5170128
    Public Const CNT_VERSAO_5170129 As Integer = 5170129
    Public Const CNT_VERSAO_5170130 As Integer = 5170130
    Public Const CNT_VERSAO_5170131 As Integer = 5170131
    Public Const CNT_VERSAO_5170132 As Integer = 5170132
    Public Const CNT_VERSAO_5170134 As Integer = 5170134
    Public Const CNT_VERSAO_5170135 As Integer = 5170135
    Public Const CNT_VERSAO_5170136 As Integer = 5170136
    Public Const CNT_VERSAO_5170138 As Integer = 5170138
    Public Const CNT_VERSAO_5170139 As Integer = 5170139
    Public Const CNT_VERSAO_5180101 As Integer = 5180101
    Public Const CNT_VERSAO_5180102 As Integer = 5180102
    Public Const CNT_VERSAO_5180103 As Integer = 5180103
    Public Const CNT_VERSAO_5180104 As Integer = 5180104
    Public Const CNT_VERSAO_5180105 As Integer = 5180105
    Public Const CNT_VERSAO_5180106 As Integer = 5180106
    Public Const CNT_VERSAO_5180107 As Integer = 5180107
    Public Const CNT_VERSAO_5180108 As Integer = 5180108
    Public Const CNT_VERSAO_5180110 As Integer = 5180110
    Public Const CNT_VERSAO_5180111 As Integer = 5180111
    Public Const CNT_VERSAO_5180112 As Integer = 5180112
    Public Const CNT_VERSAO_5180113 As Integer = 5180113
    Public Const CNT_VERSAO_5180114 As Integer = 5180114
    Public Const CNT_VERSAO_5180115 As Integer = 5180115
    Public Const CNT_VERSAO_5180116 As Integer = 5180116
    Public Const CNT_VERSAO_5180117 As Integer = 5180117
    Public Const CNT_VERSAO_5180118 As Integer = 5180118
    Public Const CNT_VERSAO_5180119 As Integer = 5180119
    Public Const CNT_VERSAO_5180120 As Integer = 5180120
    Public Const CNT_VERSAO_5180121 As Integer = 5180121
    Public Const CNT_VERSAO_5180123 As Integer = 5180123
    Public Const CNT_VERSAO_5180125 As Integer = 5180125
    Public Const CNT_VERSAO_5180126 As Integer = 5180126
    Public Const CNT_VERSAO_5180200 As Integer = 5180200
    Public Const CNT_VERSAO_5180202 As Integer = 5180202
    Public Const CNT_VERSAO_5180203 As Integer = 5180203
    Public Const CNT_VERSAO_5180204 As Integer = 5180204
    Public Const CNT_VERSAO_5180205 As Integer = 5180205
    Public Const CNT_VERSAO_5180206 As Integer = 5180206
    Public Const CNT_VERSAO_5190101 As Integer = 5190101
    Public Const CNT_VERSAO_5190102 As Integer = 5190102
    Public Const CNT_VERSAO_5190103 As Integer = 5190103
    Public Const CNT_VERSAO_5190104 As Integer = 5190104
    Public Const CNT_VERSAO_5190105 As Integer = 5190105
    Public Const CNT_VERSAO_5190106 As Integer = 5190106
    Public Const CNT_VERSAO_5190107 As Integer = 5190107
    Public Const CNT_VERSAO_5190108 As Integer = 5190108
    Public Const CNT_VERSAO_5190109 As Integer = 5190109
    Public Const CNT_VERSAO_5190110 As Integer = 5190110
    Public Const CNT_VERSAO_5190111 As Integer = 5190111
    Public Const CNT_VERSAO_5190112 As Integer = 5190112
    Public Const CNT_VERSAO_5190113 As Integer = 5190113
    Public Const CNT_VERSAO_5190114 As Integer = 5190114
    Public Const CNT_VERSAO_5190115 As Integer = 5190115
    Public Const CNT_VERSAO_5190116 As Integer = 5190116
    Public Const CNT_VERSAO_5190200 As Integer = 5190200
    Public Const CNT_VERSAO_5190201 As Integer = 5190201
    Public Const CNT_VERSAO_5190202 As Integer = 5190202
    Public Const CNT_VERSAO_5200101 As Integer = 5200101
    Public Const CNT_VERSAO_5200102 As Integer = 5200102
    Public Const CNT_VERSAO_5200103 As Integer = 5200103
    Public Const CNT_VERSAO_5200104 As Integer = 5200104
    Public Const CNT_VERSAO_5200105 As Integer = 5200105
    Public Const CNT_VERSAO_5200106 As Integer = 5200106
    Public Const CNT_VERSAO_5200107 As Integer = 5200107
    Public Const CNT_VERSAO_5200108 As Integer = 5200108
    Public Const CNT_VERSAO_5200109 As Integer = 5200109
    Public Const CNT_VERSAO_5200110 As Integer = 5200110
    Public Const CNT_VERSAO_5200111 As Integer = 5200111
    Public Const CNT_VERSAO_5200112 As Integer = 5200112
    Public Const CNT_VERSAO_5200113 As Integer = 5200113
    Public Const CNT_VERSAO_5200114 As Integer = 5200114
    Public Const CNT_VERSAO_5200115 As Integer = 5200115
    Public Const CNT_VERSAO_5200116 As Integer = 5200116
    Public Const CNT_VERSAO_5200117 As Integer = 5200117
    Public Const CNT_VERSAO_5200118 As Integer = 5200118
    Public Const CNT_VERSAO_5200119 As Integer = 5200119
    Public Const CNT_VERSAO_5200120 As Integer = 5200120
    Public Const CNT_VERSAO_5200121 As Integer = 5200121
    Public Const CNT_VERSAO_5200122 As Integer = 5200122
    Public Const CNT_VERSAO_5200200 As Integer = 5200200
    Public Const CNT_VERSAO_5200201 As Integer = 5200201
    Public Const CNT_VERSAO_5200202 As Integer = 5200202
    Public Const CNT_VERSAO_5200203 As Integer = 5200203
    Public Const CNT_VERSAO_5200204 As Integer = 5200204
    Public Const CNT_VERSAO_5200205 As Integer = 5200205
    Public Const CNT_VERSAO_5200206 As Integer = 5200206
    Public Const CNT_VERSAO_5200207 As Integer = 5200207
    Public Const CNT_VERSAO_5210101 As Integer = 5210101
    Public Const CNT_VERSAO_5210102 As Integer = 5210102
    Public Const CNT_VERSAO_5210103 As Integer = 5210103
    Public Const CNT_VERSAO_5210104 As Integer = 5210104
    Public Const CNT_VERSAO_5210105 As Integer = 5210105
    Public Const CNT_VERSAO_5210106 As Integer = 5210106
    Public Const CNT_VERSAO_5210107 As Integer = 5210107
    Public Const CNT_VERSAO_5210108 As Integer = 5210108
    Public Const CNT_VERSAO_5210109 As Integer = 5210109
    Public Const CNT_VERSAO_5210110 As Integer = 5210110
    Public Const CNT_VERSAO_5210111 As Integer = 5210111
    Public Const CNT_VERSAO_5210112 As Integer = 5210112
    Public Const CNT_VERSAO_5210113 As Integer = 5210113
    Public Const CNT_VERSAO_5210114 As Integer = 5210114
    Public Const CNT_VERSAO_5210115 As Integer = 5210115
    Public Const CNT_VERSAO_5210116 As Integer = 5210116
    Public Const CNT_VERSAO_5210117 As Integer = 5210117
    Public Const CNT_VERSAO_5210118 As Integer = 5210118
    Public Const CNT_VERSAO_5210119 As Integer = 5210119
    Public Const CNT_VERSAO_5210120 As Integer = 5210120
    Public Const CNT_VERSAO_5210121 As Integer = 5210121
    Public Const CNT_VERSAO_5210122 As Integer = 5210122
    Public Const CNT_VERSAO_5210123 As Integer = 5210123
    Public Const CNT_VERSAO_5210124 As Integer = 5210124
    Public Const CNT_VERSAO_5210125 As Integer = 5210125
    Public Const CNT_VERSAO_5210126 As Integer = 5210126
    Public Const CNT_VERSAO_5210127 As Integer = 5210127
    Public Const CNT_VERSAO_5210128 As Integer = 5210128
    Public Const CNT_VERSAO_5210129 As Integer = 5210129
    Public Const CNT_VERSAO_5210130 As Integer = 5210130
    Public Const CNT_VERSAO_5210131 As Integer = 5210131
    Public Const CNT_VERSAO_5210132 As Integer = 5210132
    Public Const CNT_VERSAO_5210133 As Integer = 5210133
    Public Const CNT_VERSAO_5210134 As Integer = 5210134
    Public Const CNT_VERSAO_5210135 As Integer = 5210135
    Public Const CNT_VERSAO_5220101 As Integer = 5220101
    Public Const CNT_VERSAO_5220102 As Integer = 5220102
    Public Const CNT_VERSAO_5220103 As Integer = 5220103
    Public Const CNT_VERSAO_5220104 As Integer = 5220104

    Public Const CNT_MASCARA_FORMATACAO_DATA As String = "dd/MM/yyyy"

    Public Const CNT_UG_CONSOLIDADADA_INICIO As Short = 9990
End Module

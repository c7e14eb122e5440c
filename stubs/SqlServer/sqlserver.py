"""SQL Server stand-in: a small TDS 7.x server on 127.0.0.1 that answers the project's clients
(Mono's System.Data.SqlClient and FreeTDS's ODBC driver) as SQL Server does, without encryption,
and runs each batch on PostgreSQL: its control flow here (lote.py), each statement translated from
T-SQL (traducao.py, reescrita.py).

Each SQL Server database is a schema of one PostgreSQL database; a login names its database and
the schema is made when first named. Served: login (with the collation ENVCHANGE), language
batches, RPC calls (sp_executesql, sp_prepare/sp_execute/sp_prepexec/sp_unprepare), result sets,
row counts, errors as SQL Server error tokens, transactions (in the batch or through the TDS
transaction-manager requests), application locks (sp_getapplock, as PostgreSQL advisory locks),
attention.

Run: python3 sqlserver.py PORT POSTGRES_CONNINFO
"""
import datetime
import decimal
import re
import socketserver
import struct
import sys
import uuid

import psycopg

import lote
import traducao

VERSAO_SERVIDOR = (15, 0, 2000)
COLACAO = bytes([0x09, 0x04, 0xD0, 0x00, 0x34])  # SQL_Latin1_General_CP1_CI_AS
DIA_ZERO = datetime.datetime(1900, 1, 1)

# Tokens
COLMETADATA, ROW, ERROR, LOGINACK, ENVCHANGE, RETURNVALUE = 0x81, 0xD1, 0xAA, 0xAD, 0xE3, 0xAC
RETURNSTATUS, DONE, DONEPROC, DONEINPROC = 0x79, 0xFD, 0xFE, 0xFF
DONE_MORE, DONE_ERROR, DONE_INXACT, DONE_COUNT, DONE_ATTN = 0x01, 0x02, 0x04, 0x10, 0x20

# DONE's current command, by PostgreSQL's command tag
COMANDOS = {'SELECT': 0xC1, 'INSERT': 0xC3, 'DELETE': 0xC4, 'UPDATE': 0xC5, 'MERGE': 0x117}

# Column types sent, by PostgreSQL type oid
INT_OIDS = {20: 8, 21: 2, 23: 4, 26: 4}
NVARCHAR_MAX = 4000  # longer text goes as NVARCHAR(MAX)


def ucs2(texto):
    return texto.encode('utf-16-le')


def b_varchar(texto):
    return bytes([len(texto)]) + ucs2(texto)


def us_varchar(texto):
    return struct.pack('<H', len(texto)) + ucs2(texto)


def token_done(token, status, contagem=0, comando=0xC1):
    return struct.pack('<BHHQ', token, status, comando, contagem)


def token_envchange(tipo, novo, antigo):
    corpo = bytes([tipo]) + novo + antigo
    return struct.pack('<BH', ENVCHANGE, len(corpo)) + corpo


def token_erro(numero, mensagem, classe=16, estado=1):
    corpo = (struct.pack('<iBB', numero, estado, classe) + us_varchar(mensagem)
             + b_varchar('SQLSTANDIN') + b_varchar('') + struct.pack('<i', 1))
    return struct.pack('<BH', ERROR, len(corpo)) + corpo


class Leitor:
    """Reads the values of a client message (LOGIN7, RPC parameters)."""

    def __init__(self, dados, pos=0):
        self.d, self.p = dados, pos

    def bytes(self, n):
        v = self.d[self.p:self.p + n]
        self.p += n
        return v

    def u8(self):
        return self.bytes(1)[0]

    def u16(self):
        return struct.unpack('<H', self.bytes(2))[0]

    def u32(self):
        return struct.unpack('<I', self.bytes(4))[0]

    def b_varchar(self):
        return self.bytes(self.u8() * 2).decode('utf-16-le')

    def us_varchar(self):
        return self.bytes(self.u16() * 2).decode('utf-16-le')

    def cabecalhos(self):
        """Skips ALL_HEADERS (TDS 7.2 and later)."""
        total = struct.unpack('<I', self.d[self.p:self.p + 4])[0]
        if 4 <= total <= len(self.d) - self.p:
            self.p += total

    def plp(self):
        total = struct.unpack('<Q', self.bytes(8))[0]
        if total == 0xFFFFFFFFFFFFFFFF:
            return None
        partes = []
        while True:
            n = self.u32()
            if n == 0:
                return b''.join(partes)
            partes.append(self.bytes(n))

    def tipo(self):
        """TYPE_INFO: (type, length, precision, scale)."""
        t = self.u8()
        tam = prec = esc = 0
        if t in (0x26, 0x68, 0x6D, 0x6E, 0x6F, 0x24):  # INTN BITN FLTN MONEYN DATETIMN GUID
            tam = self.u8()
        elif t in (0x6A, 0x6C, 0x37, 0x3F):  # DECIMALN NUMERICN
            tam, prec, esc = self.u8(), self.u8(), self.u8()
        elif t in (0xE7, 0xEF, 0xA7, 0xAF):  # NVARCHAR NCHAR VARCHAR CHAR
            tam = self.u16()
            self.bytes(5)
        elif t in (0xA5, 0xAD):  # BIGVARBIN BIGBINARY
            tam = self.u16()
        elif t in (0x29, 0x2A, 0x2B):  # TIMEN DATETIME2N DATETIMEOFFSETN
            esc = self.u8()
        elif t in (0x23, 0x63, 0x22):  # TEXT NTEXT IMAGE
            tam = self.u32()
            if t != 0x22:
                self.bytes(5)
        elif t == 0xF1:  # XML
            if self.u8():
                self.b_varchar(), self.b_varchar(), self.us_varchar()
            tam = 0xFFFF
        return t, tam, prec, esc

    def valor(self, tipo):
        t, tam, prec, esc = tipo
        fixos = {0x30: 1, 0x32: 1, 0x34: 2, 0x38: 4, 0x7F: 8, 0x3E: 8, 0x3B: 4, 0x3D: 8, 0x3A: 4, 0x3C: 8, 0x7A: 4}
        if t in fixos:
            n = fixos[t]
        elif t in (0xE7, 0xEF, 0xA7, 0xAF, 0xA5, 0xAD, 0xF1) and tam == 0xFFFF:
            dados = self.plp()
            return None if dados is None else texto_ou_bytes(t, dados)
        elif t in (0xE7, 0xEF, 0xA7, 0xAF, 0xA5, 0xAD):
            n = self.u16()
            if n == 0xFFFF:
                return None
            return texto_ou_bytes(t, self.bytes(n))
        elif t in (0x23, 0x63, 0x22):
            n = self.u32()
            return None if n == 0xFFFFFFFF else texto_ou_bytes(t, self.bytes(n))
        else:
            n = self.u8()
            if n == 0:
                return None
        b = self.bytes(n)
        if t in (0x30, 0x34, 0x38, 0x7F) or (t == 0x26):
            return int.from_bytes(b, 'little', signed=(n > 1))
        if t in (0x32, 0x68):
            return b[0] != 0
        if t in (0x3E, 0x3B, 0x6D):
            return struct.unpack('<d' if n == 8 else '<f', b)[0]
        if t in (0x3C, 0x7A) or (t == 0x6E):
            if n == 4:
                return decimal.Decimal(struct.unpack('<i', b)[0]) / 10000
            alto, baixo = struct.unpack('<iI', b)
            return decimal.Decimal((alto << 32) + baixo) / 10000
        if t in (0x3D, 0x3A, 0x6F):
            if n == 4:
                dias, minutos = struct.unpack('<HH', b)
                return DIA_ZERO + datetime.timedelta(days=dias, minutes=minutos)
            dias, tiques = struct.unpack('<iI', b)
            return DIA_ZERO + datetime.timedelta(days=dias, milliseconds=round(tiques * 10 / 3))
        if t in (0x6A, 0x6C, 0x37, 0x3F):
            v = decimal.Decimal(int.from_bytes(b[1:], 'little')).scaleb(-esc)
            return v if b[0] else -v
        if t == 0x24:
            return uuid.UUID(bytes_le=b)
        if t == 0x28:
            return datetime.date(1, 1, 1) + datetime.timedelta(days=int.from_bytes(b, 'little'))
        if t in (0x29, 0x2A, 0x2B):
            nt = 3 if esc <= 2 else 4 if esc <= 4 else 5
            hora = datetime.timedelta(microseconds=int.from_bytes(b[:nt], 'little') * 10 ** (6 - esc) if esc <= 6
                                      else int.from_bytes(b[:nt], 'little') // 10 ** (esc - 6))
            if t == 0x29:
                return (datetime.datetime.min + hora).time()
            data = datetime.datetime(1, 1, 1) + datetime.timedelta(days=int.from_bytes(b[nt:nt + 3], 'little')) + hora
            return data
        raise ValueError('tipo de parâmetro não servido: 0x%02X' % t)


def texto_ou_bytes(t, dados):
    if t in (0xE7, 0xEF, 0x63, 0xF1):
        return dados.decode('utf-16-le')
    if t in (0xA7, 0xAF, 0x23):
        return dados.decode('cp1252')
    return bytes(dados)


class Coluna:
    """How one result column goes out: its TYPE_INFO and the encoding of its values."""

    def __init__(self, nome, oid, valores):
        self.nome = nome
        if oid == 16:
            self.tipo, self.enc = bytes([0x68, 1]), lambda v: bytes([1, 1 if v else 0])
        elif oid in INT_OIDS:
            n = INT_OIDS[oid]
            self.tipo, self.enc = bytes([0x26, n]), lambda v: bytes([n]) + int(v).to_bytes(n, 'little', signed=True)
        elif oid in (700, 701):
            self.tipo, self.enc = bytes([0x6D, 8]), lambda v: b'\x08' + struct.pack('<d', v)
        elif oid in (1700, 790):
            escala = max([-v.as_tuple().exponent for v in valores if v is not None and v.is_finite()] + [0])
            escala = min(escala, 18)
            self.tipo = bytes([0x6A, 17, 38, escala])
            self.enc = lambda v: b'\x11' + bytes([0 if v < 0 else 1]) + int(
                abs(v).scaleb(escala).to_integral_value()).to_bytes(16, 'little')
        elif oid in (1114, 1184, 1082):
            self.tipo, self.enc = bytes([0x6F, 8]), lambda v: b'\x08' + data_hora(v)
        elif oid == 2950:
            self.tipo, self.enc = bytes([0x24, 16]), lambda v: b'\x10' + v.bytes_le
        elif oid == 17:
            self.tipo = b'\xA5\xFF\xFF'
            self.enc = plp
        else:
            longo = any(v is not None and len(str(v)) > NVARCHAR_MAX for v in valores)
            if longo:
                self.tipo, self.enc = b'\xE7\xFF\xFF' + COLACAO, lambda v: plp(ucs2(str(v)))
            else:
                self.tipo = b'\xE7' + struct.pack('<H', NVARCHAR_MAX * 2) + COLACAO
                self.enc = lambda v: struct.pack('<H', len(ucs2(str(v)))) + ucs2(str(v))
        self.plp = self.tipo[1:3] == b'\xFF\xFF'

    def nulo(self):
        if self.plp:
            return b'\xFF' * 8
        return b'\xFF\xFF' if self.tipo[0] == 0xE7 else b'\x00'

    def metadados(self):
        return struct.pack('<IH', 0, 0x0009) + self.tipo + b_varchar(self.nome)


def data_hora(v):
    if isinstance(v, datetime.datetime):
        if v.tzinfo is not None:
            v = v.astimezone().replace(tzinfo=None)
    else:
        v = datetime.datetime(v.year, v.month, v.day)
    d = v - DIA_ZERO
    ms = (d.seconds * 1000) + d.microseconds / 1000
    return struct.pack('<iI', d.days, round(ms * 3 / 10))


def plp(dados):
    return (struct.pack('<QI', len(dados), len(dados)) + dados if dados else b'\x00' * 8) + b'\x00' * 4


class Sessao(socketserver.BaseRequestHandler):
    """One client connection, with its own PostgreSQL connection."""

    conninfo = None

    def setup(self):
        self.tamanho_pacote = 4096
        self.banco = 'master'
        self.pg = None
        self.em_transacao = False
        self.nivel = 0  # @@TRANCOUNT
        self.descritor = 0
        self.preparados = {}

    # --- packets
    def receber(self):
        tipo, partes = None, []
        while True:
            cab = self.ler(8)
            if cab is None:
                return None, None
            tipo, status, tam = struct.unpack('>BBH', cab[:4])
            partes.append(self.ler(tam - 8))
            if partes[-1] is None:
                return None, None
            if status & 0x01:
                return tipo, b''.join(partes)

    def ler(self, n):
        dados = b''
        while len(dados) < n:
            parte = self.request.recv(n - len(dados))
            if not parte:
                return None
            dados += parte
        return dados

    def enviar(self, dados, tipo=0x04):
        max_dados = self.tamanho_pacote - 8
        pos, numero = 0, 1
        while True:
            parte = dados[pos:pos + max_dados]
            pos += max_dados
            fim = pos >= len(dados)
            self.request.sendall(struct.pack('>BBHHBB', tipo, 1 if fim else 0, len(parte) + 8, 0, numero % 256, 0) + parte)
            numero += 1
            if fim:
                return

    def handle(self):
        try:
            while True:
                tipo, dados = self.receber()
                if tipo is None:
                    return
                try:
                    resposta = self.pedido(tipo, dados)
                except (ConnectionError, OSError):
                    raise
                except Exception as e:  # a fault of the stand-in reaches the client as an error
                    resposta = token_erro(50000, '%s: %s' % (type(e).__name__, e)) + token_done(DONE, DONE_ERROR, comando=0)
                self.enviar(resposta)
        except (ConnectionError, OSError):
            pass
        finally:
            if self.pg is not None:
                self.pg.close()

    def pedido(self, tipo, dados):
        """The answer to one client message."""
        if tipo == 0x12:
            return self.prelogin()
        if tipo == 0x10:
            return self.login(dados)
        if tipo == 0x01:
            ler = Leitor(dados)
            ler.cabecalhos()
            return self.lote(ler.d[ler.p:].decode('utf-16-le'))
        if tipo == 0x03:
            return self.rpc(dados)
        if tipo == 0x0E:
            return self.gerente_transacao(dados)
        return token_done(DONE, DONE_ATTN, comando=0)  # attention

    def prelogin(self):
        opcoes = [(0, bytes(VERSAO_SERVIDOR[:2]) + struct.pack('>HH', VERSAO_SERVIDOR[2], 0)),
                  (1, b'\x02'),  # encryption not supported
                  (2, b'\x00'), (3, b''), (4, b'\x00')]
        pos = len(opcoes) * 5 + 1
        cab, corpo = b'', b''
        for num, valor in opcoes:
            cab += struct.pack('>BHH', num, pos + len(corpo), len(valor))
            corpo += valor
        return cab + b'\xFF' + corpo

    def login(self, dados):
        ler = Leitor(dados)
        versao = dados[4:8][::-1]
        self.tamanho_pacote = max(512, min(32767, struct.unpack('<I', dados[8:12])[0] or 4096))
        ler.p = 68
        pos, n = ler.u16(), ler.u16()
        banco = dados[pos:pos + n * 2].decode('utf-16-le') or 'master'
        self.pg = psycopg.connect(self.conninfo, autocommit=True)
        resposta = self.usar(banco)
        resposta += token_envchange(7, bytes([5]) + COLACAO, b'\x00')
        resposta += token_envchange(2, b_varchar('us_english'), b_varchar(''))
        tam = str(self.tamanho_pacote)
        resposta += token_envchange(4, b_varchar(tam), b_varchar(tam))
        corpo = (b'\x01' + versao + b_varchar('Microsoft SQL Server')
                 + bytes([VERSAO_SERVIDOR[0], VERSAO_SERVIDOR[1]]) + struct.pack('>H', VERSAO_SERVIDOR[2]))
        resposta += struct.pack('<BH', LOGINACK, len(corpo)) + corpo
        return resposta + token_done(DONE, 0, comando=0)

    def usar(self, banco):
        esquema = traducao.esquema(banco)
        self.pg.execute('CREATE SCHEMA IF NOT EXISTS %s' % esquema)
        self.pg.execute('SET search_path TO %s, tsql' % esquema)
        antigo, self.banco = self.banco, banco
        return token_envchange(1, b_varchar(banco), b_varchar(antigo))

    # --- requests
    def lote(self, sql, parametros=None, rpc=False):
        """Runs a batch; the tokens of its results. In an RPC each statement ends in DONEINPROC,
        with more (the DONEPROC) to follow."""
        fim, seguir = DONEINPROC if rpc else DONE, DONE_MORE if rpc else 0
        resultados = lote.Interpretador(self, parametros).executar(sql)
        saida = []
        for n, (tokens, erro, contagem, verbo) in enumerate(resultados):
            mais = DONE_MORE if n < len(resultados) - 1 else seguir
            if erro:
                saida.append(tokens + token_done(fim, mais | DONE_ERROR | self.inxact(), comando=0))
            elif contagem is not None:
                saida.append(tokens + token_done(fim, mais | DONE_COUNT | self.inxact(), contagem, COMANDOS.get(verbo, 0)))
            else:
                saida.append(tokens + token_done(fim, mais | self.inxact(), comando=0))
        if not saida:
            saida.append(token_done(fim, seguir, comando=0))
        return b''.join(saida)

    @staticmethod
    def erro_tokens(numero, mensagem):
        return token_erro(numero, mensagem)

    @staticmethod
    def registrar_erro(numero, mensagem, sql, traduzido=None):
        print('error %d: %s\n  %s%s' % (numero, mensagem, sql, '\n  ' + traduzido if traduzido else ''),
              file=sys.stderr, flush=True)

    def inxact(self):
        return DONE_INXACT if self.em_transacao else 0

    def executar(self, comando):
        """One translated statement: (tokens, row count or None, command); PostgreSQL's errors as
        SQL Server's (ErroSQL)."""
        tipo = comando.tipo
        try:
            if tipo == 'begin':
                return self.iniciar(), None, None
            if tipo in ('commit', 'rollback'):
                return self.terminar(tipo), None, None
        except psycopg.Error as e:
            raise traducao.ErroSQL(*traducao.erro_sqlserver(e)) from e
        if tipo == 'use':
            return self.usar(comando.sql), None, None
        if tipo == 'nada':
            return b'', None, None
        cur = self.no_ponto(comando.sql)
        for extra in comando.depois:
            self.no_ponto(extra)
        verbo = (cur.statusmessage or '').split(' ')[0]
        if cur.description is None:
            return b'', (cur.rowcount if cur.rowcount >= 0 and verbo in COMANDOS else None), verbo
        linhas = cur.fetchall()
        nomes = comando.nomes if comando.nomes and len(comando.nomes) == len(cur.description) else None
        colunas = []
        for i, d in enumerate(cur.description):
            nome = nomes[i] if nomes else self.nome_original(cur.pgresult.ftable(i), cur.pgresult.ftablecol(i), d.name)
            if nome == '?column?':
                nome = ''
            colunas.append(Coluna(nome, d.type_code, [l[i] for l in linhas]))
        saida = [struct.pack('<BH', COLMETADATA, len(colunas))] + [c.metadados() for c in colunas]
        for linha in linhas:
            saida.append(bytes([ROW]))
            for c, v in zip(colunas, linha):
                saida.append(c.nulo() if v is None else c.enc(v))
        return b''.join(saida), len(linhas), 'SELECT'

    def no_ponto(self, sql):
        """Runs a statement; in a transaction a failure undoes only that statement (a savepoint)."""
        ponto = self.em_transacao
        if ponto:
            self.pg.execute('SAVEPOINT instrucao')
        try:
            cur = self.pg.execute(sql)
        except psycopg.Error as e:
            if ponto:
                self.pg.execute('ROLLBACK TO SAVEPOINT instrucao')
            if self.ignora_duplicada(e, sql):  # the table ignores duplicate keys: nothing inserted for them
                return self.no_ponto(re.sub(r'(?is)( RETURNING .*)?$', lambda m: ' ON CONFLICT DO NOTHING' + (m.group(1) or ''),
                                            sql, count=1))
            numero, mensagem = traducao.erro_sqlserver(e, sql)
            self.registrar_erro(numero, mensagem, sql)
            raise traducao.ErroSQL(numero, mensagem) from e
        if ponto:
            self.pg.execute('RELEASE SAVEPOINT instrucao')
        return cur

    def ignora_duplicada(self, erro, sql):
        """An INSERT that met a duplicate key in a table rebuilt WITH (IGNORE_DUP_KEY = ON)."""
        if not isinstance(erro, psycopg.errors.UniqueViolation) or not sql.upper().startswith('INSERT') or \
                'ON CONFLICT' in sql.upper() or not erro.diag.table_name:
            return False
        return self.pg.execute('SELECT 1 FROM tsql.ignora_duplicadas WHERE tabela = to_regclass(format(%s, %s::text, %s::text))',
                               ('%I.%I', erro.diag.schema_name, erro.diag.table_name)).fetchone() is not None

    def consultar(self, sql, resultado=True):
        """The rows of a query (the batch's expressions and assignments)."""
        cur = self.no_ponto(sql)
        return cur.fetchall() if resultado and cur.description is not None else []

    def descartar(self, sql):
        """Runs a clean-up statement whose failure does not matter."""
        try:
            self.no_ponto(sql)
        except traducao.ErroSQL:
            pass

    def trava(self, recurso, modo, dono, espera):
        """sp_getapplock as a PostgreSQL advisory lock (by the resource's hash): 0 granted, -1
        timed out, -999 a transaction's lock outside a transaction."""
        transacao = str(dono).lower() == 'transaction'
        if transacao and not self.em_transacao:
            return -999
        espera = -1 if espera is None else int(espera)
        funcao = 'pg_%sadvisory_%slock%s' % ('try_' if espera == 0 else '', 'xact_' if transacao else '',
                                            '_shared' if str(modo).lower() in ('shared', 'intentshared') else '')
        if espera > 0:
            self.pg.execute("SELECT set_config('lock_timeout', %s, %s)", (str(espera), self.em_transacao))
        try:
            linha = self.consultar('SELECT %s(hashtextextended(%s, 0))' % (funcao, traducao.literal(str(recurso)).sql('postgres')))
        except traducao.ErroSQL:
            return -1
        finally:
            if espera > 0:
                self.pg.execute("SELECT set_config('lock_timeout', '0', %s)", (self.em_transacao,))
        return -1 if linha and linha[0][0] is False else 0

    def destrava(self, recurso, dono):
        """sp_releaseapplock: a session's lock is released; a transaction's lasts to its end."""
        if str(dono).lower() == 'transaction':
            return 0
        self.consultar('SELECT pg_advisory_unlock(hashtextextended(%s, 0)), pg_advisory_unlock_shared(hashtextextended(%s, 0))'
                       % ((traducao.literal(str(recurso)).sql('postgres'),) * 2))
        return 0

    def nome_original(self, tabela, coluna, nome):
        """A table column's name as its CREATE TABLE wrote it (kept as the column's comment)."""
        if tabela:
            original = self.pg.execute('SELECT col_description(%s, %s)', (tabela, coluna)).fetchone()[0]
            if original and original.lower() == nome:
                return original
        return nome

    def iniciar(self):
        self.nivel += 1
        if self.em_transacao:
            return b''
        self.pg.execute('BEGIN')
        self.em_transacao = True
        self.descritor += 1
        return token_envchange(8, b'\x08' + struct.pack('<Q', self.descritor), b'\x00')

    def terminar(self, como):
        if not self.em_transacao:
            raise psycopg.errors.InvalidTransactionTermination(
                'The %s TRANSACTION request has no corresponding BEGIN TRANSACTION.' % como.upper())
        self.nivel = self.nivel - 1 if como == 'commit' else 0
        if self.nivel > 0:  # an inner COMMIT only counts down
            return b''
        self.pg.execute('COMMIT' if como == 'commit' else 'ROLLBACK')
        self.em_transacao = False
        return token_envchange(9 if como == 'commit' else 10, b'\x00', b'\x08' + struct.pack('<Q', self.descritor))

    def gerente_transacao(self, dados):
        ler = Leitor(dados)
        ler.cabecalhos()
        pedido = ler.u16()
        try:
            if pedido == 5:
                tokens = self.iniciar()
            elif pedido in (7, 8):
                ler.b_varchar()
                inicia_outra = ler.u8() & 1 if ler.p < len(dados) else 0
                tokens = self.terminar('commit' if pedido == 7 else 'rollback')
                if inicia_outra:
                    tokens += self.iniciar()
            elif pedido == 9:
                nome = ler.b_varchar()
                self.pg.execute('SAVEPOINT %s' % traducao.identificador(nome))
                tokens = b''
            else:
                return token_erro(8001, 'Transaction manager request not served.') + token_done(DONE, DONE_ERROR, comando=0)
        except psycopg.Error as e:
            numero, mensagem = traducao.erro_sqlserver(e)
            return token_erro(numero, mensagem) + token_done(DONE, DONE_ERROR, comando=0)
        return tokens + token_done(DONE, 0, comando=0)

    def rpc(self, dados):
        """The answer to an RPC request: one or more calls (a batch of them is separated by 0xFF
        or 0x80), each ending in its RETURNSTATUS and DONEPROC."""
        ler = Leitor(dados)
        ler.cabecalhos()
        respostas = []
        while ler.p < len(dados):
            respostas.append(self.chamada(ler, dados))
            if ler.p < len(dados) and ler.d[ler.p] in (0x80, 0xFF):
                ler.p += 1
            else:
                break
        return b''.join(r + token_done(DONEPROC, DONE_MORE if i < len(respostas) - 1 else 0, comando=0xE0)
                        for i, r in enumerate(respostas))

    def chamada(self, ler, dados):
        """One RPC call: its results and RETURNSTATUS."""
        n = ler.u16()
        proc = ler.u16() if n == 0xFFFF else ler.bytes(n * 2).decode('utf-16-le').lower()
        ler.u16()
        params = []
        while ler.p < len(dados) and ler.d[ler.p] not in (0x80, 0xFF, 0xFE):
            nome = ler.b_varchar()
            ler.u8()
            params.append((nome, ler.valor(ler.tipo())))
        nomes = {10: 'sp_executesql', 11: 'sp_prepare', 12: 'sp_execute', 13: 'sp_prepexec', 15: 'sp_unprepare'}
        proc = nomes.get(proc, proc)
        saida, status = b'', 0
        if proc == 'sp_executesql':
            saida = self.lote(params[0][1], self.valores(params[1] if len(params) > 1 else None, params[2:]), True)
        elif proc in ('sp_prepare', 'sp_prepexec'):
            alca = len(self.preparados) + 1
            self.preparados[alca] = (params[2][1], params[1][1])
            saida = self.retorno_param(params[0][0], alca)
            if proc == 'sp_prepexec':
                saida += self.lote(params[2][1], self.valores(params[1], params[3:]), True)
        elif proc == 'sp_execute':
            sql, decl = self.preparados[params[0][1]]
            saida = self.lote(sql, self.valores((None, decl), params[1:]), True)
        elif proc == 'sp_unprepare':
            self.preparados.pop(params[0][1], None)
        else:
            try:
                status = lote.Interpretador(self, {}).procedimento(
                    proc.split('.')[-1].strip('[]'), [(n.lstrip('@').lower() or None, v) for n, v in params])
            except traducao.ErroSQL as e:
                saida = token_erro(e.numero, str(e)) + token_done(DONEINPROC, DONE_MORE | DONE_ERROR, comando=0)
        return saida + struct.pack('<Bi', RETURNSTATUS, status)

    @staticmethod
    def valores(declaracao, params):
        """The parameters' values by name; unnamed ones take the names of the declaration."""
        nomes = traducao.nomes_declarados(declaracao[1] if declaracao else None)
        return {(nome or nomes[i]).lstrip('@').lower(): v for i, (nome, v) in enumerate(params)}

    @staticmethod
    def retorno_param(nome, valor):
        """The int OUTPUT parameter (a prepared statement's handle)."""
        return (bytes([RETURNVALUE]) + struct.pack('<H', 0) + b_varchar(nome) + b'\x01' + struct.pack('<IH', 0, 0)
                + b'\x26\x04\x04' + struct.pack('<i', valor))


def main():
    porta, conninfo = int(sys.argv[1]), sys.argv[2]
    Sessao.conninfo = conninfo
    with psycopg.connect(conninfo, autocommit=True) as pg:
        traducao.preparar(pg)
    socketserver.ThreadingTCPServer.allow_reuse_address = True
    socketserver.ThreadingTCPServer.daemon_threads = True
    with socketserver.ThreadingTCPServer(('127.0.0.1', porta), Sessao) as servidor:
        print('SQL Server stand-in on 127.0.0.1:%d' % porta, flush=True)
        servidor.serve_forever()


if __name__ == '__main__':
    main()

-- The tables and columns of the ERP's database that the program reads and writes, in a form that
-- both SQL Server and MariaDB take: dates as DATETIME, amounts and quantities as DECIMAL.
CREATE TABLE Grupos (
    Cod VARCHAR(6) NOT NULL PRIMARY KEY,
    Descr VARCHAR(60)
);

CREATE TABLE Familia (
    Grupo VARCHAR(6) NOT NULL,
    Cod VARCHAR(6) NOT NULL,
    Descr VARCHAR(60),
    PRIMARY KEY (Grupo, Cod)
);

CREATE TABLE SubFamil (
    Grupo VARCHAR(6) NOT NULL,
    Familia VARCHAR(6) NOT NULL,
    Cod VARCHAR(6) NOT NULL,
    Descr VARCHAR(60),
    PRIMARY KEY (Grupo, Familia, Cod)
);

CREATE TABLE PROCESSOS_CLASSIFICACAO (
    Id VARCHAR(10) NOT NULL PRIMARY KEY,
    Descr VARCHAR(60)
);

CREATE TABLE Artigos (
    Codigo VARCHAR(20) NOT NULL PRIMARY KEY,
    Nome VARCHAR(100),
    Grupo VARCHAR(6),
    Familia VARCHAR(6),
    SubFamil VARCHAR(6),
    ArtOuDes SMALLINT,
    Inactivo SMALLINT,
    CLASSIFICACAO_PROCESSOS VARCHAR(10)
);

CREATE TABLE ArtArm (
    Artigo VARCHAR(20) NOT NULL,
    Armazem VARCHAR(10) NOT NULL,
    Existenc DECIMAL(18, 3),
    UltPCM DECIMAL(18, 4),
    ArmEncCl DECIMAL(18, 3),
    PRIMARY KEY (Artigo, Armazem)
);

CREATE TABLE Vendedor (
    Codigo VARCHAR(15) NOT NULL PRIMARY KEY,
    Nome VARCHAR(60),
    Comissao DECIMAL(9, 2),
    Desconto_Maximo_Pos DECIMAL(9, 2)
);

CREATE TABLE Grupos_Empresa (
    Codigo VARCHAR(15) NOT NULL PRIMARY KEY,
    Descricao VARCHAR(60)
);

CREATE TABLE Clientes (
    Codigo VARCHAR(15) NOT NULL PRIMARY KEY,
    Nome VARCHAR(100),
    Vendedor VARCHAR(15),
    GesCnt VARCHAR(15),
    Grupo_Empresa VARCHAR(15)
);

CREATE TABLE TpDoc (
    Codigo VARCHAR(10) NOT NULL PRIMARY KEY,
    Descr VARCHAR(60),
    Entidade SMALLINT,
    AreaG SMALLINT,
    NatConta SMALLINT
);

CREATE TABLE DocGCCab (
    TpDoc VARCHAR(10) NOT NULL,
    Serie VARCHAR(10) NOT NULL,
    Ano SMALLINT NOT NULL,
    NNumDoc INT NOT NULL,
    Data DATETIME,
    Terceiro VARCHAR(15),
    TpTerc SMALLINT,
    AreaG SMALLINT,
    Vendedor VARCHAR(15),
    SinalCT SMALLINT,
    TotDoc DECIMAL(18, 2),
    NVias SMALLINT,
    PRIMARY KEY (TpDoc, Serie, Ano, NNumDoc)
);

CREATE TABLE DocGCLin (
    TpDocum VARCHAR(10) NOT NULL,
    Serie VARCHAR(10) NOT NULL,
    Ano SMALLINT NOT NULL,
    NNumDoc INT NOT NULL,
    NumLinha SMALLINT NOT NULL,
    Artigo VARCHAR(20),
    Armazem VARCHAR(10),
    Quant DECIMAL(18, 3),
    QtdOrig DECIMAL(18, 3),
    Valor DECIMAL(18, 2),
    VlMovStk DECIMAL(18, 2),
    N_Iva_Linha DECIMAL(18, 2),
    OrDoc VARCHAR(10),
    OrAno SMALLINT,
    OrSerie VARCHAR(10),
    OrNum INT,
    OrLin SMALLINT,
    PRIMARY KEY (TpDocum, Serie, Ano, NNumDoc, NumLinha)
);

CREATE TABLE DocCCCab (
    TpDoc VARCHAR(10) NOT NULL,
    SeriePgt VARCHAR(10) NOT NULL,
    Ano SMALLINT NOT NULL,
    NumDoc INT NOT NULL,
    Terceiro VARCHAR(15),
    Data DATETIME,
    DtValor DATETIME,
    VlRegul DECIMAL(18, 2),
    AreaG SMALLINT,
    NVias SMALLINT,
    PRIMARY KEY (TpDoc, SeriePgt, Ano, NumDoc)
);

CREATE TABLE DocCCLin (
    TipoD VARCHAR(10) NOT NULL,
    SerieD VARCHAR(10) NOT NULL,
    Ano SMALLINT NOT NULL,
    NumD INT NOT NULL,
    TpDocL VARCHAR(10) NOT NULL,
    SerieL VARCHAR(10) NOT NULL,
    AnoL SMALLINT NOT NULL,
    NumDocL INT NOT NULL,
    DataDoc DATETIME,
    DataVenc DATETIME,
    VlOrig DECIMAL(18, 2),
    VlPago DECIMAL(18, 2),
    PRIMARY KEY (TipoD, SerieD, Ano, NumD, TpDocL, SerieL, AnoL, NumDocL)
);

CREATE TABLE isi_Excepcoes (
    Codigo VARCHAR(10) NOT NULL,
    Linha INT NOT NULL,
    Nome VARCHAR(60),
    AreaNegocio VARCHAR(10),
    Grupo VARCHAR(10),
    Familia VARCHAR(10),
    SubFamilia VARCHAR(10),
    Modelo VARCHAR(20),
    Artigo VARCHAR(20),
    GrupoCliente VARCHAR(15),
    Cliente VARCHAR(15),
    DataInicio DATETIME,
    DataFim DATETIME,
    Desconto DECIMAL(9, 2),
    Acrescenta SMALLINT,
    PRIMARY KEY (Codigo, Linha)
);

CREATE TABLE isi_COM_Grupos (
    Grupo VARCHAR(6) NOT NULL PRIMARY KEY
);

CREATE TABLE isi_COM_ComissoesCalculadas (
    AnoProc SMALLINT,
    MesProc SMALLINT,
    DocLiquidado VARCHAR(40),
    DataDocLiquidado DATETIME,
    DataVenc DATETIME,
    ValorDocumentoLiq DECIMAL(18, 2),
    DocRecibo VARCHAR(40),
    DataRecebimento DATETIME,
    ValorRecebimento DECIMAL(18, 2),
    ValorBaseComissao DECIMAL(18, 2),
    Margem DECIMAL(18, 2),
    Grupo VARCHAR(6),
    ValorGrupo DECIMAL(18, 2),
    ComBase DECIMAL(9, 2),
    ComCorrigida DECIMAL(9, 2),
    Vendedor VARCHAR(15),
    ValorCom DECIMAL(18, 2),
    ValorPagar DECIMAL(18, 2),
    Especial SMALLINT
);

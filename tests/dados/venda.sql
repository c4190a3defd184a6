-- Sample sale of the ERP database for the Jet stand-in: company 1 (in Pará, UF 15), sale 25 of
-- type V with two items, its client, salesman, load, carrier and one instalment.
INSERT INTO tblEmpresa (Codigo, Nome, Fantasia, Endereco, Bairro, Cidade, UF, CEP, TeleFone, CGC, Insc,
  B02_CodUfEmitente, C07_LogradouroNumero, C10_MunicipioCodigo, C11_MunicipioNome, C12_UFSigla, C14_PaisCodigo, C15_PaisNome, C21_RegimeTributario)
VALUES ('1', 'MADEIREIRA MODELO LTDA', 'MADEIREIRA MODELO', 'RODOVIA BR 316', 'CENTRO', 'BELEM', 'PA', '66000-000', '(91) 3222-0000',
  '11.222.333/0001-81', '15.123.456-7', '15', '100', '1501402', 'BELEM', 'PA', '1058', 'BRASIL', '3 – Regime Normal. (v2.0)');

INSERT INTO tblCliente (Codigo, Nome, Endereco, Bairro, Cidade, UF, CEP, CNPJ, Insc, Pessoa,
  E07_LogradouroNumero, E10_MunicipioCodigo, E11_MunicipioNome, E12_UFSigla, E14_PaisCodigo, E15_PaisNome, E16a_indIEDest)
VALUES ('00000002', 'CONSTRUTORA CLIENTE SA', 'AVENIDA NAZARE', 'NAZARE', 'BELEM', 'PA', '66035-000', '11.444.777/0001-61', '15.765.432-1', 'J',
  '200', '1501402', 'BELEM', 'PA', '1058', 'BRASIL', '1=Contribuinte ICMS (informar a IE do destinatário);');

INSERT INTO tblVendedor (Codigo, Nome) VALUES ('3', 'VENDEDOR UM');

INSERT INTO tblTransportador (Codigo, Nome, Placa, X20_UF_PlacaCavalo, X21_RNTC_AnttVeiculo)
VALUES ('4', 'TRANSPORTES RAPIDO', 'ABC1234', 'PA', '12345678');

INSERT INTO tblCarga (Empresa, Codigo, Transportador, Data) VALUES ('1', '5', '4', '2026-12-10 08:00:00');

INSERT INTO tblCmpVnd (Empresa, Tipo, Codigo, Data, Sacado, Vendedor, Carga, Valor,
  B03_ChaveAcesso, B04_NaturezaOperacao, B05_indPag, B06_mod, B07_SerieDocFiscal, B08_NumDocFiscal, B09_DataEmissao, B10_DataEntradaSaida,
  B11_TipoOperacao, B11a_idDest, B12_cMunFG, B21_tpImp, B22_tpEmis, B23_DigitoVerificadorChaveAcesso, B24_tpAmbiente, B25_finNfe, B25a_indFinal, B25b_indPres,
  X02_ModalidadeFrete)
VALUES ('1', 'V', '25', '2026-12-10 10:30:00', '00000002', '3', '5', '4650',
  '12345678', 'VENDA DE MERCADORIA', '0', '55 NF-e emitida em substituição ao modelo 1 ou 1A', '1', '1001', '2026-12-10 10:30:00', '2026-12-10 11:00:00',
  '1', '1=Operação interna;', '1501402', '1=DANFE normal, Retrato;', '1=Emissão normal (não em contingência);', '0', '2=Homologação', '1=NF-e normal;', '0=Normal;', '1=Operação presencial;',
  '0=Por conta do emitente;');

INSERT INTO tblItem (Codigo, Nome, I03_GTIN_EAN, I04_Descricao, I05_NCM, I09_UnidadeComercial, N11_OrigemMercadoria, PrCusto)
VALUES ('00000010', 'TABUA DE IPE', '', 'TABUA DE IPE 2,5X30CM', '44072990', 'M3', '0', '1400'),
       ('00000011', 'CAIBRO DE MACARANDUBA', '7891234567895', 'CAIBRO DE MACARANDUBA 5X6CM', '44072990', 'M3', '0', '800');

INSERT INTO tblCmpVndItem (Empresa, Tipo, CmpVnd, Codigo, Item, Quantidade, PrCusto, VlCusto, I08_CFOP, I14_QuantidadeTributavel,
  N12_CST_TributacaoICMS, N13_modBC_ModalidadeBcICMS, N15_ValorBaseCalculoICMS, N16_pICMS_AliquotaICMS, N17_ValorICMS,
  O09_CST_TributacaoIPI, Q06_CodSituacaoTributPIS, Q07_ValorBaseCalculoPIS, Q08_pPIS_AlicotaPIS, Q09_ValorPIS,
  S06_CodSituacaoTributCOFINS, S07_ValorBaseCalculoCOFINS, S08_pCOFINS_AlicotaCOFINS, S11_ValorCOFINS)
VALUES ('1', 'V', '25', '1', '00000010', '2,5', '1500', '3750', '5102', '2,5',
  '00', '3', '3750', '17', '637,5',
  '53', '01', '3750', '1,65', '61,88',
  '01', '3750', '7,6', '285'),
       ('1', 'V', '25', '2', '00000011', '1,5', '600', '900', '5102', '1,5',
  '40', '3', '', '', '',
  '53', '07', '', '', '',
  '07', '', '', '');

INSERT INTO tblCmpVndParcela (Empresa, Tipo, CmpVnd, Data, Valor) VALUES ('1', 'V', '25', '2027-01-10 00:00:00', '4650');

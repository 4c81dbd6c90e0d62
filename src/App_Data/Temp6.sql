CREATE TABLE [dbo].[Estados] ([clv_estado] NVARCHAR(2) NOT NULL PRIMARY KEY, [Nombre] NVARCHAR(50) NOT NULL);
CREATE TABLE [dbo].[Municipios] ([clv_estado] NVARCHAR(2) NOT NULL, [clv_municipio] NVARCHAR(3) NOT NULL, [Nombre] NVARCHAR(80) NOT NULL,
    PRIMARY KEY ([clv_estado], [clv_municipio]));
CREATE TABLE [dbo].[Localidades] ([clv_estado] NVARCHAR(2) NOT NULL, [clv_municipio] NVARCHAR(3) NOT NULL, [clv_localidad] NVARCHAR(4) NOT NULL,
    [Nombre] NVARCHAR(80) NOT NULL, PRIMARY KEY ([clv_estado], [clv_municipio], [clv_localidad]));
CREATE TABLE [dbo].[Directivos] ([Nomina] NVARCHAR(20) NOT NULL PRIMARY KEY, [Nombre] NVARCHAR(50), [APaterno] NVARCHAR(50), [AMaterno] NVARCHAR(50),
    [RFC] NVARCHAR(13), [CURP] NVARCHAR(18), [Sexo] NVARCHAR(1), [clv_estado] NVARCHAR(2), [clv_municipio] NVARCHAR(3), [clv_localidad] NVARCHAR(4));
INSERT INTO [dbo].[Estados] VALUES ('01', 'Aguascalientes'), ('14', 'Jalisco'), ('19', 'Nuevo León');
INSERT INTO [dbo].[Municipios] VALUES ('01', '001', 'Aguascalientes'), ('01', '005', 'Jesús María'),
    ('14', '097', 'Tlajomulco de Zúñiga'), ('14', '120', 'Zapopan'), ('19', '033', 'Linares'), ('19', '049', 'Santiago');
INSERT INTO [dbo].[Localidades] VALUES ('01', '001', '0001', 'Aguascalientes'), ('01', '001', '0239', 'Calvillito'),
    ('01', '005', '0001', 'Jesús María'), ('01', '005', '0109', 'Corral de Barrancos'),
    ('14', '097', '0001', 'Tlajomulco de Zúñiga'), ('14', '097', '0044', 'San Sebastián el Grande'),
    ('14', '120', '0001', 'Zapopan'), ('14', '120', '0208', 'Tesistán'),
    ('19', '033', '0001', 'Linares'),
    ('19', '049', '0001', 'Santiago'), ('19', '049', '0034', 'El Cercado');

-- conexion_local.mdb: the till's data. Dates are ISO text (yyyy-MM-dd[ HH:mm:ss]).
CREATE TABLE TITULOS (CODIGO INTEGER, nombre TEXT);
INSERT INTO TITULOS VALUES (1, 'CIERRE DE CAJA');

CREATE TABLE EMPLEADOS (codigo INTEGER PRIMARY KEY, codigo_empleado TEXT, nombre TEXT, apellidos TEXT,
    ruta_imagen TEXT, color_fondo_rgb INTEGER, password TEXT, activo BOOLEAN);
INSERT INTO EMPLEADOS VALUES (1, '1', 'Empleado', 'General', NULL, NULL, NULL, 1);

CREATE TABLE idioma (nombre_progr TEXT, Acronimo_idioma TEXT);
INSERT INTO idioma VALUES ('ConteoCierreCaja', 'ES');

-- Translations of the forms' texts; control is the form's own name for its title.
CREATE TABLE Traducciones (idioma TEXT, formulario TEXT, control TEXT, texto TEXT);

-- Colours as RGB integers.
CREATE TABLE Colores (colorletra INTEGER, color_foco INTEGER, colortextbox INTEGER, color_barras INTEGER,
    color_marcoboton INTEGER, colorzoom1 INTEGER, colorzoom2 INTEGER, colorzoom3 INTEGER, colorzoom4 INTEGER);
INSERT INTO Colores VALUES (15101440, 16777088, 16777215, 4210752, 15101440, 8421631, 8454016, 16744576, 16761024);

CREATE TABLE Decimal_PVP (Decimales INTEGER);
INSERT INTO Decimal_PVP VALUES (2);

CREATE TABLE parametros_cierre_caja (identificador_disco_proc TEXT, CodigoTPV TEXT, CierreCiego TEXT, ic1 DATETIME, ic2 DATETIME);
INSERT INTO parametros_cierre_caja VALUES ('DISCO1PROC1', '1', 'N', '08:00', '21:00');

CREATE TABLE valoresAux (ConseSecc INTEGER, Variable_Aux TEXT, TipoGrabacion INTEGER, Valor_Aux TEXT);

-- The counting types: the values saved from Otros tipos (ConseSecc -3).
CREATE VIEW ConteoTipoConteoCierre AS
    SELECT 1 AS ctc_idtipo, Variable_Aux AS ctc_Concepto FROM valoresAux WHERE ConseSecc = -3;

CREATE TABLE NumMovimientos (ID_MOVIMIENTO TEXT, ID_MOVIMIENTO_REMPLAZO TEXT);

CREATE TABLE AbrirCerrarCaja (Fecha DATE, Hora TEXT, Codigo_Empleado INTEGER, Caja_Inicial DOUBLE, CodigoTPV TEXT,
    ID_MOVIMIENTO TEXT);

CREATE TABLE Linea_Forma_Pago (lf_IdTipoPagos INTEGER, CodigoTPV TEXT, lf_fecha DATETIME, lf_Total DOUBLE,
    lf_idestTPV INTEGER, Op_PasoCaja INTEGER, idpasoCaja_2 INTEGER);

CREATE TABLE CANTIDADES_MONEDA (nombrecampo TEXT, T_Moneda INTEGER, CodigoTPV TEXT, cm_fecha DATETIME, cm_importe DOUBLE,
    Op_PasoCaja INTEGER, idpasoCaja_2 INTEGER);

CREATE TABLE Parte_de_Caja_Obs (Tipo_Pago INTEGER, Operacion INTEGER, CodigoTPV TEXT, Fecha_Obs DATETIME,
    ImporteCaja_Obs DOUBLE, Op_PasoCaja INTEGER, idpasoCaja_2 INTEGER);

CREATE TABLE Paso_a_Caja_PasarNet (ID_Paso_Caja_PasarNet INTEGER, Fecha DATE, Hora TEXT, Total_Conteo DOUBLE,
    Codigo_Empleado INTEGER, CodigoTPV TEXT, Caja_Inicial_Paso DOUBLE, ID_MOVIMIENTO TEXT);

-- VeriFactu: the settings (off), the invoices sent and the events recorded.
CREATE TABLE VeriFactu_Config (Activado BOOLEAN, ModoOnline BOOLEAN);
INSERT INTO VeriFactu_Config VALUES (0, 0);
CREATE TABLE VeriFactu_Facturas (Fecha_Envio DATETIME);
CREATE TABLE VeriFactu_Eventos (Tipo TEXT, Texto TEXT, Fecha DATETIME, NombreBD TEXT, CodigoTPV TEXT, Numero1 INTEGER,
    Numero2 INTEGER, Importe1 DOUBLE, Importe2 DOUBLE, Numero3 INTEGER);

-- BraneNor database (MariaDB, reached through the SQL Server stand-in in stubs/): tables, the
-- stored procedures that the VB code calls, and the reference data (statuses, currencies,
-- airports). Procedure parameters carry the names that the VB code sends, without '@'; inside a
-- procedure every column is qualified, since a parameter would take a bare column's name.

CREATE TABLE Corporativa (
  id_corporativa INT AUTO_INCREMENT PRIMARY KEY,
  Empresa VARCHAR(150), Razon_Social VARCHAR(150), TipoRif VARCHAR(2), Rif VARCHAR(20), Nit VARCHAR(20),
  Direccion VARCHAR(250), id_region INT DEFAULT 1, Activo BOOLEAN DEFAULT 1,
  GastoAdm DECIMAL(10,2), GastoAdm_Valor DECIMAL(12,2), Porcentaje DECIMAL(10,2), Comision_Valor DECIMAL(12,2),
  Valor DECIMAL(10,2), FeeQV_Valor DECIMAL(12,2),
  Id_GastoAdm INT, Id_PorcComision INT, ID_FeeQv INT,
  Logo VARCHAR(250)
);

CREATE TABLE Contacto_Corporativa (
  id INT AUTO_INCREMENT PRIMARY KEY, id_corporativa INT NOT NULL, id_contacto INT NOT NULL,
  Cedula VARCHAR(20), CONTACTO VARCHAR(150), Cargo VARCHAR(100), Email_1 VARCHAR(150), Email_2 VARCHAR(150),
  Telefono_1 VARCHAR(30), Telefono_2 VARCHAR(30), Celular VARCHAR(30)
);

-- The travellers of each corporativa; portal users are clientes with a login (UsuariosB2B).
CREATE TABLE Clientes (
  Id_Cliente INT AUTO_INCREMENT PRIMARY KEY, id_corporativa INT NOT NULL, Cedula INT NOT NULL,
  Nombres VARCHAR(100), Apellidos VARCHAR(100), Cargo VARCHAR(100), Email_1 VARCHAR(150),
  CodigoEmpleado VARCHAR(30), CodigoDpto VARCHAR(30), CentroDeCostos VARCHAR(30), Activo BOOLEAN NOT NULL DEFAULT 1
);

CREATE TABLE UsuariosB2B (
  Id_RegistroUsuarios INT AUTO_INCREMENT PRIMARY KEY, Cedula INT NOT NULL UNIQUE, Clave CHAR(64) NOT NULL,
  Registro VARCHAR(50), FechaRegistro DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP, Activo BOOLEAN NOT NULL DEFAULT 0,
  id_Rol INT NOT NULL DEFAULT 1, Tipo INT NOT NULL DEFAULT 1, CambioClave BOOLEAN NOT NULL DEFAULT 0
);

CREATE TABLE Hoteles (
  ID_Hoteles INT AUTO_INCREMENT PRIMARY KEY, CodigoSipro VARCHAR(20), Nombre VARCHAR(150), Razon_Social VARCHAR(150),
  Rif VARCHAR(20), Persona_Contacto VARCHAR(150), Direccion VARCHAR(250), Ciudad VARCHAR(100), Estado VARCHAR(100),
  Pais VARCHAR(100), Telefono VARCHAR(30), Telefono_2 VARCHAR(30), Telefono_3 VARCHAR(30), Codigo_Ciudad VARCHAR(10),
  Posee_Credito BOOLEAN, DiasCredito INT, Correo_1 VARCHAR(150), Correo_2 VARCHAR(150), Web VARCHAR(150),
  Twitter VARCHAR(100), Instagram VARCHAR(100), Whatsapp VARCHAR(30), Registro VARCHAR(50),
  Fecha_Registro DATETIME DEFAULT CURRENT_TIMESTAMP, Activo BOOLEAN, Nacional BOOLEAN NOT NULL DEFAULT 1
);

CREATE TABLE Cotizacion (
  id INT AUTO_INCREMENT PRIMARY KEY, id_solicitud INT NOT NULL, Fecha_Cotiza DATETIME DEFAULT CURRENT_TIMESTAMP,
  Base_Imponible DECIMAL(18,2), Id_PorcBancario INT, Monto_Bancario DECIMAL(18,2), Id_PorcComision INT,
  Monto_Comision DECIMAL(18,2), Id_FeeQv INT, SubTotal DECIMAL(18,2), Id_Iva INT, Total DECIMAL(18,2),
  Observaciones VARCHAR(500), Id_Estatus INT, Fecha_Registro DATETIME DEFAULT CURRENT_TIMESTAMP, Id_Registro INT
);

CREATE TABLE Estatus (id INT PRIMARY KEY, Nombre VARCHAR(50) NOT NULL);
CREATE TABLE Moneda (id INT PRIMARY KEY, Nombre VARCHAR(50) NOT NULL);
-- Tipo follows TIPO_SOLICITUD: 1 national, 2 international.
CREATE TABLE Aeropuerto (Id_CodAeropuerto CHAR(3) PRIMARY KEY, Name VARCHAR(150) NOT NULL, Tipo INT NOT NULL);

-- id_servicio follows QVSERVICIO: 1 and 2 flight tickets, 11 hotel stays.
CREATE TABLE Solicitud (
  id_solicitud INT AUTO_INCREMENT PRIMARY KEY, id_servicio INT NOT NULL, num_tkt INT NOT NULL DEFAULT 0,
  id_corporativa INT NOT NULL, id_contacto INT, id_usuario INT, fecha_solicitud DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  fecha_regreso DATETIME, fecha_salida DATETIME, ida_vuelta BOOLEAN NOT NULL DEFAULT 0, solo_ida BOOLEAN NOT NULL DEFAULT 0,
  observaciones VARCHAR(500), nacional BOOLEAN NOT NULL DEFAULT 1, check_in DATETIME, check_out DATETIME,
  id_estatus INT NOT NULL DEFAULT 1, id_moneda INT, id_usuario_edita INT, cant_pax INT, aerolinea VARCHAR(100),
  clase VARCHAR(50), motivo VARCHAR(250), origen CHAR(3), destino CHAR(3), hotel VARCHAR(150)
);

CREATE TABLE Solicitud_Pasajero (id INT AUTO_INCREMENT PRIMARY KEY, id_solicitud INT NOT NULL, Id_Cliente INT NOT NULL);

INSERT INTO Estatus (id, Nombre) VALUES (1, 'Registrada'), (2, 'En proceso'), (3, 'Procesada'), (4, 'Anulada');
INSERT INTO Moneda (id, Nombre) VALUES (1, 'Bolívares'), (2, 'Dólares'), (3, 'Euros');
INSERT INTO Aeropuerto (Id_CodAeropuerto, Name, Tipo) VALUES
  ('CCS', 'Caracas - Simón Bolívar (CCS)', 1), ('MAR', 'Maracaibo - La Chinita (MAR)', 1),
  ('VLN', 'Valencia - Arturo Michelena (VLN)', 1), ('BLA', 'Barcelona - José Antonio Anzoátegui (BLA)', 1),
  ('PMV', 'Porlamar - Santiago Mariño (PMV)', 1), ('MIA', 'Miami International (MIA)', 2),
  ('MAD', 'Madrid - Barajas (MAD)', 2), ('BOG', 'Bogotá - El Dorado (BOG)', 2), ('PTY', 'Panamá - Tocumen (PTY)', 2);

DELIMITER //

-- ACCION 1: the companies (IDEMPRESA 0 = all); ACCION 2: the contacts of IDEMPRESA.
CREATE PROCEDURE sp_ListCorporativa(IN ACCION INT, IN IDEMPRESA INT)
BEGIN
  IF ACCION = 1 THEN
    SELECT c.id_corporativa, c.Empresa, c.Razon_Social, c.TipoRif, c.Rif, c.Nit, c.Direccion, c.id_region, c.Activo,
           c.GastoAdm, c.GastoAdm_Valor, c.Porcentaje, c.Comision_Valor, c.Valor, c.FeeQV_Valor,
           c.Id_GastoAdm, c.Id_PorcComision, c.ID_FeeQv
      FROM Corporativa c WHERE IFNULL(IDEMPRESA, 0) = 0 OR c.id_corporativa = IDEMPRESA ORDER BY c.Empresa;
  ELSEIF ACCION = 2 THEN
    SELECT k.id, k.id_corporativa, k.id_contacto, k.Cedula, k.CONTACTO, k.Cargo, k.Email_1, k.Email_2,
           k.Telefono_1, k.Telefono_2, k.Celular
      FROM Contacto_Corporativa k WHERE k.id_corporativa = IDEMPRESA ORDER BY k.id_contacto, k.id;
  END IF;
END //

-- Neither BIT_NACIONAL nor BIT_INTERNACIONAL: every hotel.
CREATE PROCEDURE sp_ListHoteles(IN BIT_HOTELES BOOLEAN, IN BIT_CIUDADXHOTEL BOOLEAN, IN BIT_HOTELXCIUDAD BOOLEAN,
                                IN BIT_NACIONAL BOOLEAN, IN BIT_INTERNACIONAL BOOLEAN, IN CIUDAD VARCHAR(100))
BEGIN
  DROP TEMPORARY TABLE IF EXISTS tmpHoteles;
  CREATE TEMPORARY TABLE tmpHoteles AS
    SELECT h.* FROM Hoteles h
     WHERE (IFNULL(BIT_NACIONAL, 0) AND h.Nacional) OR (IFNULL(BIT_INTERNACIONAL, 0) AND NOT h.Nacional)
        OR (NOT IFNULL(BIT_NACIONAL, 0) AND NOT IFNULL(BIT_INTERNACIONAL, 0));
  IF IFNULL(BIT_CIUDADXHOTEL, 0) THEN
    SELECT DISTINCT t.Ciudad FROM tmpHoteles t ORDER BY t.Ciudad;
  ELSE
    SELECT t.ID_Hoteles, t.CodigoSipro, t.Nombre, t.Razon_Social, t.Rif, t.Persona_Contacto, t.Direccion, t.Ciudad,
           t.Estado, t.Pais, t.Telefono, t.Telefono_2, t.Telefono_3, t.Codigo_Ciudad, t.Posee_Credito, t.DiasCredito,
           t.Correo_1, t.Correo_2, t.Web, t.Twitter, t.Instagram, t.Whatsapp, t.Registro, t.Fecha_Registro, t.Activo
      FROM tmpHoteles t WHERE NOT IFNULL(BIT_HOTELXCIUDAD, 0) OR t.Ciudad = CIUDAD ORDER BY t.Nombre;
  END IF;
  DROP TEMPORARY TABLE tmpHoteles;
END //

-- At most 3 quotes a request: the fourth gets -2.
CREATE PROCEDURE sp_Htl_RegistroCotizacion(IN IDSOLCTD INT, IN BASE_IMPONIBLE VARCHAR(30), IN PORC_BANCARIO INT,
  IN MONTO_BANCARIO VARCHAR(30), IN POC_COMISION INT, IN MONTO_COMISION VARCHAR(30), IN ID_FEEQV INT,
  IN SUBTOTAL VARCHAR(30), IN ID_IVA INT, IN TOTAL VARCHAR(30), IN OBSERVACIONES VARCHAR(500), IN ID_ESTATUS INT,
  IN ID_REGISTRO INT, OUT INT_ERROR INT)
BEGIN
  IF (SELECT COUNT(*) FROM Cotizacion c WHERE c.id_solicitud = IDSOLCTD) >= 3 THEN
    SET INT_ERROR = -2;
  ELSE
    INSERT INTO Cotizacion (id_solicitud, Base_Imponible, Id_PorcBancario, Monto_Bancario, Id_PorcComision, Monto_Comision,
                            Id_FeeQv, SubTotal, Id_Iva, Total, Observaciones, Id_Estatus, Id_Registro)
    VALUES (IDSOLCTD, CAST(BASE_IMPONIBLE AS DECIMAL(18,2)), PORC_BANCARIO, CAST(MONTO_BANCARIO AS DECIMAL(18,2)), POC_COMISION,
            CAST(MONTO_COMISION AS DECIMAL(18,2)), ID_FEEQV, CAST(SUBTOTAL AS DECIMAL(18,2)), ID_IVA,
            CAST(TOTAL AS DECIMAL(18,2)), OBSERVACIONES, ID_ESTATUS, ID_REGISTRO);
    SET INT_ERROR = LAST_INSERT_ID();
  END IF;
END //

-- -2: the cédula already has a user; -3: it is no cliente of any corporativa. New users start inactive.
CREATE PROCEDURE sp_RegistrarUserB2B_QVTAG(IN CEDULA INT, IN CLAVE VARCHAR(100), IN REGISTRO VARCHAR(50), OUT INT_ERROR INT)
BEGIN
  IF EXISTS (SELECT 1 FROM UsuariosB2B u WHERE u.Cedula = CEDULA) THEN
    SET INT_ERROR = -2;
  ELSEIF NOT EXISTS (SELECT 1 FROM Clientes c WHERE c.Cedula = CEDULA) THEN
    SET INT_ERROR = -3;
  ELSE
    INSERT INTO UsuariosB2B (Cedula, Clave, Registro) VALUES (CEDULA, SHA2(CLAVE, 256), REGISTRO);
    SET INT_ERROR = LAST_INSERT_ID();
  END IF;
END //

CREATE PROCEDURE sp_ActivarUserB2B_QVTAG(IN CEDULA VARCHAR(20), OUT INT_ERROR INT)
BEGIN
  SET INT_ERROR = (SELECT u.Id_RegistroUsuarios FROM UsuariosB2B u WHERE u.Cedula = CEDULA);
  IF INT_ERROR IS NULL THEN
    SET INT_ERROR = -1;
  ELSE
    UPDATE UsuariosB2B u SET u.Activo = 1 WHERE u.Id_RegistroUsuarios = INT_ERROR;
  END IF;
END //

-- The active user with that cédula and clave; the person's data comes from the clientes.
CREATE PROCEDURE sp_ListUserB2B(IN INTCEDULA INT, IN CLAVE VARCHAR(100))
BEGIN
  SELECT u.Id_RegistroUsuarios, c.Nombres, c.Apellidos, CONCAT(c.Nombres, ' ', c.Apellidos) AS FULLNAME,
         u.Cedula AS CI_Rif, c.Email_1 AS Email, u.Activo, c.Cargo AS Denominacion, u.id_Rol, u.FechaRegistro,
         u.Tipo, c.CodigoDpto, c.CentroDeCostos
    FROM UsuariosB2B u JOIN Clientes c ON c.Cedula = u.Cedula
   WHERE u.Cedula = INTCEDULA AND u.Clave = SHA2(CLAVE, 256) AND u.Activo
   ORDER BY c.Id_Cliente LIMIT 1;
END //

CREATE PROCEDURE sp_RecuperarClave_B2B(IN INTCEDULA INT, OUT BITCAMBIO BOOLEAN)
BEGIN
  UPDATE UsuariosB2B u SET u.CambioClave = 1 WHERE u.Cedula = INTCEDULA;
  SET BITCAMBIO = EXISTS (SELECT 1 FROM UsuariosB2B u WHERE u.Cedula = INTCEDULA);
END //

-- 56 columns, read by position by dashboard and solct_detalle (see Request.Listar_Solicitud_B2B).
CREATE PROCEDURE sp_ListSolicitud_B2B(IN ID_SOLICITUD INT, IN ID_CORPORATIVA INT)
BEGIN
  SELECT s.id_solicitud, s.id_servicio, s.num_tkt, s.id_corporativa, s.id_contacto, s.id_usuario, s.fecha_solicitud,
         s.id_estatus, s.id_moneda, s.cant_pax, s.fecha_regreso, s.fecha_salida,
         NULL AS c12, NULL AS c13, NULL AS c14, NULL AS c15, NULL AS c16, NULL AS c17, NULL AS c18, NULL AS c19,
         s.ida_vuelta, s.solo_ida, s.observaciones, s.nacional,
         NULL AS c24, NULL AS c25, NULL AS c26, NULL AS c27, NULL AS c28, NULL AS c29, NULL AS c30, NULL AS c31,
         s.check_in, s.check_out,
         NULL AS c34, NULL AS c35, NULL AS c36, NULL AS c37, NULL AS c38, NULL AS c39, NULL AS c40,
         e.Nombre AS Estatus, m.Nombre AS Moneda, s.id_usuario_edita, k.CONTACTO AS Solicitante, c.Empresa AS Contrato,
         s.origen, s.aerolinea, s.clase, DATE_FORMAT(s.fecha_solicitud, '%d/%m/%Y') AS FechaEnvio,
         DATE_FORMAT(s.fecha_salida, '%d/%m/%Y') AS FechaSalida, s.motivo, o.Name AS Origen, d.Name AS Destino,
         s.hotel, c.Logo
    FROM Solicitud s
    JOIN Corporativa c ON c.id_corporativa = s.id_corporativa
    JOIN Estatus e ON e.id = s.id_estatus
    LEFT JOIN Moneda m ON m.id = s.id_moneda
    LEFT JOIN Contacto_Corporativa k ON k.id_corporativa = s.id_corporativa AND k.id_contacto = s.id_contacto
    LEFT JOIN Aeropuerto o ON o.Id_CodAeropuerto = s.origen
    LEFT JOIN Aeropuerto d ON d.Id_CodAeropuerto = s.destino
   WHERE (IFNULL(ID_SOLICITUD, 0) = 0 OR s.id_solicitud = ID_SOLICITUD)
     AND (IFNULL(ID_CORPORATIVA, 0) = 0 OR s.id_corporativa = ID_CORPORATIVA)
   ORDER BY s.fecha_solicitud DESC, s.id_solicitud DESC;
END //

CREATE PROCEDURE sp_ListAeropuertos(IN TIPO INT)
BEGIN
  SELECT a.Id_CodAeropuerto, a.Name FROM Aeropuerto a WHERE IFNULL(TIPO, 0) = 0 OR a.Tipo = TIPO ORDER BY a.Name;
END //

CREATE PROCEDURE sp_ListEstatus(IN ID_ESTATUS INT)
BEGIN
  SELECT e.id, e.Nombre FROM Estatus e WHERE IFNULL(ID_ESTATUS, 0) = 0 OR e.id = ID_ESTATUS ORDER BY e.id;
END //

CREATE PROCEDURE sp_ListMoneda(IN ID_MONEDA INT)
BEGIN
  SELECT m.id, m.Nombre FROM Moneda m WHERE IFNULL(ID_MONEDA, 0) = 0 OR m.id = ID_MONEDA ORDER BY m.id;
END //

-- By position: 4 nombres, 5 apellidos, 6 correo, 8 cargo, 9 employee code.
CREATE PROCEDURE sp_ListPasajerosxSolicitud(IN ID_SOLICITUD INT)
BEGIN
  SELECT p.id, p.id_solicitud, p.Id_Cliente, c.Cedula, c.Nombres, c.Apellidos, c.Email_1, c.id_corporativa, c.Cargo,
         c.CodigoEmpleado
    FROM Solicitud_Pasajero p JOIN Clientes c ON c.Id_Cliente = p.Id_Cliente
   WHERE p.id_solicitud = ID_SOLICITUD ORDER BY p.id;
END //

-- INT_ERROR 0 when updated, -1 when there is no such request; ID_MONEDA 0 keeps the currency.
CREATE PROCEDURE sp_ActualizarSolicitud(IN ID_SOLICITUD INT, IN ID_ESTATUS INT, IN ID_USUARIO INT, IN ID_MONEDA INT, OUT INT_ERROR INT)
BEGIN
  IF NOT EXISTS (SELECT 1 FROM Solicitud s WHERE s.id_solicitud = ID_SOLICITUD) THEN
    SET INT_ERROR = -1;
  ELSE
    UPDATE Solicitud s SET s.id_estatus = ID_ESTATUS, s.id_usuario_edita = ID_USUARIO,
           s.id_moneda = IF(IFNULL(ID_MONEDA, 0) > 0, ID_MONEDA, s.id_moneda)
     WHERE s.id_solicitud = ID_SOLICITUD;
    SET INT_ERROR = 0;
  END IF;
END //

-- The travellers of ID_CORPORATIVA (ID_CLIENTE 0 = all); BIT_TODOS also lists the inactive ones.
CREATE PROCEDURE sp_ListClientes(IN ID_CORPORATIVA INT, IN ID_CLIENTE INT, IN BIT_TODOS BOOLEAN)
BEGIN
  SELECT c.Id_Cliente, c.id_corporativa, c.Cedula, c.Nombres, c.Apellidos, c.Cargo, c.Email_1, c.CodigoEmpleado
    FROM Clientes c
   WHERE c.id_corporativa = ID_CORPORATIVA AND (IFNULL(ID_CLIENTE, 0) = 0 OR c.Id_Cliente = ID_CLIENTE)
     AND (IFNULL(BIT_TODOS, 0) OR c.Activo)
   ORDER BY c.Apellidos, c.Nombres;
END //

DELIMITER ;

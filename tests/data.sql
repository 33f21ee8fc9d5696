-- Test data: business rows for the tests and for trying the site (scripts/test.sh loads it;
-- mariadb QVTA_FV < tests/data.sql loads it by hand). Log in with cédula 12345678, clave clave123.
DELETE FROM Corporativa; DELETE FROM Contacto_Corporativa; DELETE FROM Clientes; DELETE FROM UsuariosB2B;
DELETE FROM Hoteles; DELETE FROM Cotizacion; DELETE FROM Solicitud; DELETE FROM Solicitud_Pasajero;

INSERT INTO Corporativa (id_corporativa, Empresa, Razon_Social, TipoRif, Rif, Nit, Direccion, id_region, Activo, GastoAdm, Porcentaje, Logo) VALUES
  (1, 'Petroandina', 'Petroandina C.A.', 'J', '301234567', NULL, 'Av. Principal, Caracas', 1, 1, 10.5, 3, '/img/petroandina.png'),
  (2, 'Sin Contactos', 'Sin Contactos S.A.', 'J', '309999999', NULL, NULL, NULL, NULL, NULL, NULL, NULL);
INSERT INTO Contacto_Corporativa (id_corporativa, id_contacto, Cedula, CONTACTO, Cargo, Email_1, Telefono_1) VALUES
  (1, 1, '11111111', 'Carlos Rivas', 'Gerente de Compras', 'crivas@petroandina.example', '0212-5550101'),
  (1, 2, '22222222', 'Elena Márquez', 'Asistente Administrativa', 'emarquez@petroandina.example', '0212-5550102');
INSERT INTO Clientes (Id_Cliente, id_corporativa, Cedula, Nombres, Apellidos, Cargo, Email_1, CodigoEmpleado, CodigoDpto, CentroDeCostos, Activo) VALUES
  (1, 1, 12345678, 'Ana', 'Pérez', 'Analista de Viajes', 'aperez@petroandina.example', 'E-001', 'ADM', 'CC-10', 1),
  (2, 1, 23456789, 'Luis', 'Pardo', 'Ingeniero de Campo', 'lpardo@petroandina.example', 'E-002', 'OPS', 'CC-20', 1),
  (3, 1, 34567890, 'Rosa', 'Inactiva', 'Pasante', NULL, 'E-003', 'OPS', 'CC-20', 0),
  (4, 1, 45678901, 'Pedro', 'Nuevo', 'Técnico', 'pnuevo@petroandina.example', 'E-004', 'OPS', 'CC-20', 1);
INSERT INTO UsuariosB2B (Cedula, Clave, Activo) VALUES (12345678, SHA2('clave123', 256), 1), (23456789, SHA2('clave456', 256), 0);
INSERT INTO Hoteles (ID_Hoteles, CodigoSipro, Nombre, Ciudad, Pais, Posee_Credito, DiasCredito, Activo, Nacional) VALUES
  (1, 'H-001', 'Hotel Ávila', 'Caracas', 'Venezuela', 1, 30, 1, 1),
  (2, 'H-002', 'Hotel del Lago', 'Maracaibo', 'Venezuela', NULL, NULL, 1, 1),
  (3, 'H-003', 'Hotel Tamanaco', 'Caracas', 'Venezuela', 0, 0, 1, 1),
  (4, 'H-101', 'Hotel Biscayne', 'Miami', 'Estados Unidos', 1, 15, 1, 0);
INSERT INTO Solicitud (id_solicitud, id_servicio, num_tkt, id_corporativa, id_contacto, fecha_solicitud, fecha_salida, fecha_regreso,
                       ida_vuelta, solo_ida, observaciones, nacional, id_estatus, aerolinea, clase, motivo, origen, destino) VALUES
  (1, 1, 0, 1, 1, '2026-11-02 09:30:00', '2026-11-20 07:00:00', '2026-11-23 18:00:00', 1, 0, 'Ventana', 1, 1,
   'Avior', 'Económica', 'Auditoría de planta', 'CCS', 'MAR');
INSERT INTO Solicitud (id_solicitud, id_servicio, num_tkt, id_corporativa, id_contacto, fecha_solicitud, check_in, check_out, nacional,
                       id_estatus, hotel) VALUES
  (2, 11, 445566, 1, 2, '2026-11-05 10:00:00', '2026-12-01 15:00:00', '2026-12-03 12:00:00', 1, 2, 'Hotel Ávila - Caracas');
INSERT INTO Solicitud_Pasajero (id_solicitud, Id_Cliente) VALUES (1, 1), (1, 2), (2, 2);

-- Base de datos "pay": saldo disponible de cada cliente (servicios.vb lee saldo+credito).
CREATE DATABASE IF NOT EXISTS pay;
USE pay;
CREATE TABLE IF NOT EXISTS clientes (
    id_cliente BIGINT NOT NULL PRIMARY KEY,
    saldo DECIMAL(12,2) NOT NULL DEFAULT 0,
    credito DECIMAL(12,2) NOT NULL DEFAULT 0
);

-- Database of ConsultaReniec: the persons table and the procedures that PersonaDAL calls.
CREATE DATABASE IF NOT EXISTS dbeccom;
USE dbeccom;

CREATE TABLE IF NOT EXISTS persona (
    cia INT NOT NULL,
    dni VARCHAR(20) NOT NULL,
    ape_paterno VARCHAR(100) NOT NULL,
    ape_materno VARCHAR(100) NOT NULL,
    nombres VARCHAR(100) NOT NULL,
    PRIMARY KEY (cia, dni)
);

-- PersonaDAL passes the literal 0 as the second argument; it is not stored.
CREATE OR REPLACE PROCEDURE pa_Insert_Persona_dni(p_cia INT, p_cero INT, p_dni VARCHAR(20),
    p_ape_paterno VARCHAR(100), p_ape_materno VARCHAR(100), p_nombres VARCHAR(100))
    INSERT INTO persona (cia, dni, ape_paterno, ape_materno, nombres)
    VALUES (p_cia, p_dni, p_ape_paterno, p_ape_materno, p_nombres);

CREATE OR REPLACE PROCEDURE pa_Update_Persona_dni(p_cia INT, p_dni VARCHAR(20),
    p_ape_paterno VARCHAR(100), p_ape_materno VARCHAR(100), p_nombres VARCHAR(100))
    UPDATE persona SET ape_paterno = p_ape_paterno, ape_materno = p_ape_materno, nombres = p_nombres
    WHERE cia = p_cia AND dni = p_dni;

CREATE OR REPLACE PROCEDURE pa_Select_Persona_by_Dni(p_cia INT, p_dni VARCHAR(20))
    SELECT dni, ape_paterno, ape_materno, nombres FROM persona
    WHERE cia = p_cia AND dni = p_dni;

-- The program's database, idrep.db in the program's folder: sqlite3 idrep.db < idrep.sql
CREATE TABLE funcionarios (
    id INTEGER PRIMARY KEY AUTOINCREMENT,
    nome VARCHAR(100) NOT NULL,
    n_identificador VARCHAR(20),
    n_pis VARCHAR(11),
    invisivel BIT NOT NULL DEFAULT 0
);

CREATE TABLE funcionarios_digitais (
    id INTEGER PRIMARY KEY AUTOINCREMENT,
    funcionario_id INTEGER REFERENCES funcionarios (id),
    template_codigo VARCHAR(100),
    template BLOB,
    dedo INTEGER,
    master BIT
);

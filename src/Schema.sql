-- The tables that the library's SQL reads and writes, for the SQLite database that the
-- stand-in runtime in stubs/ opens. Keys are identity columns; foreign keys mirror the
-- adapters' parent and still-referenced checks.

-- Processes
CREATE TABLE [aProcesses] (
    [ProcessID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [ProcessDescription] VARCHAR(250),
    [ProcessIsActive] BIT
);

-- Jobs, clients, contacts and reference lists

-- Spools, welds, procedures, tests and NDT

-- Hours, hydro testing, variations and traceability

-- Quotes, purchasing, parts and inventory

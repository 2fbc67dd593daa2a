-- SoftwareTests database: the code parameters of the code snippets (019 BxCodeSnippetInsertParameters).
-- CodeParameter: a named parameter of a snippet with its default value; UserOption marks parameters
-- the user sets in the chip options. CodeParameterValue: the value of a parameter for a chip (and
-- chip memory and method type; -1 for every method type). No parameters are shipped.
BEGIN TRANSACTION;
CREATE TABLE CodeParameter (ID INTEGER PRIMARY KEY NOT NULL, CodeSnippetID INTEGER NOT NULL, Name TEXT NOT NULL,
  DefaultValue TEXT, UserOption BOOLEAN NOT NULL DEFAULT 0);
CREATE TABLE CodeParameterValue (ParameterID INTEGER NOT NULL, ChipID INTEGER NOT NULL, ChipMemoryID INTEGER NOT NULL DEFAULT 0,
  MethodType INTEGER NOT NULL DEFAULT -1, Value TEXT);
COMMIT;

CREATE TABLE Opcije (IDTvrtka INTEGER, OpcijeString TEXT);

-- Schema of zalvotia.dld, the program's database; the build makes it beside ZalvoTia.exe when none is there.
CREATE TABLE Countries (CountryID INTEGER, CountryName TEXT, Hidden INTEGER NOT NULL DEFAULT 0);
CREATE TABLE tv (TvID INTEGER, CountryID INTEGER, TvName TEXT, TvUrl TEXT, Hidden INTEGER NOT NULL DEFAULT 0);
CREATE TABLE radio (RadioID INTEGER, CountryID INTEGER, RadioName TEXT, RadioUrl TEXT, Hidden INTEGER NOT NULL DEFAULT 0);
CREATE TABLE userchannels (ChannelID INTEGER PRIMARY KEY AUTOINCREMENT, ChannelName TEXT, ChannelUrl TEXT);
CREATE TABLE LastSize (LastWidth INTEGER, LastHeight INTEGER, LastX INTEGER, LastY INTEGER);
INSERT INTO LastSize VALUES (900, 640, 40, 40);
CREATE TABLE Lice (Srl TEXT, Act TEXT, Reg TEXT, Times INTEGER, Date DATETIME);

#!/usr/bin/env bash
# Install step, as a setup runs it on the built programs in bin/ (build first: dotnet build Fensavo.sln):
# SetupFensavoIni makes or updates bin/KPAOfflineIni.xml, sqlite3 makes a new database from Datenbank/Fensavo.sql,
# and SetupUpdateFensavoDB carries the user data of an existing bin/Fensavo.mdb into it (the old file is kept as
# Fensavo_<time>_bak.mdb) or, on a first install, moves it into place. It makes the export folder that the settings
# name (bin/Vorlagen comes with the build). Argument: language, 1031 (de) or 1036 (fr).
set -eu
cd "$(dirname "$0")"
bin="$PWD/bin"
cp KPAOfflineIni_New.xml "$bin/"
mkdir -p "$bin/Export"
(cd "$bin" && mono SetupFensavoIni.exe "@${bin}/fensavo.mdb@${1:-1031}")
rm -f "$bin/Fensavo_neu.mdb"
sqlite3 "$bin/Fensavo_neu.mdb" < Datenbank/Fensavo.sql
(cd "$bin" && mono SetupUpdateFensavoDB.exe /KPAOfflineIni.xml/Fensavo_neu.mdb)

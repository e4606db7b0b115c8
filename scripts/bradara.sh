#!/usr/bin/env bash
# Starts bradara, the FenriVex device's .pwh web server (027), on port 8080 after laying into its
# folder (where it loads CB_EX_<page>.dll from) the built pages, their code-behinds, MZ_BusObjects
# and the DLLs they load, and the pages' images; and into "/Program Files/bradara/FenriVex" (the
# device's \Program Files\bradara\FenriVex with MONO_IOMAP=all) MZ_config.xml and Prospects.xml,
# and the database mz_db.sdf, made by the FenriVex setup's InitializeDB (001) when missing.
# Build first (dotnet build All.slnx); the upload page needs `bash scripts/db.sh; bash scripts/web.sh`.
set -eu
cd "$(dirname "$0")/.."
export MONO_IOMAP=all
B=027_bradara/src/bin/Debug
D="/Program Files/bradara/FenriVex"
for p in 013_HelloWorld 022_CBEXHelloWorld 023_CBEXsignup 024_CBEXupload 028_FenriVexPPCWebPages 030_FenriVexPPCWebPages 019_FenriVex; do
  cp "$p"/src/bin/Debug/*.dll "$B"/
done
cp -r 028_FenriVexPPCWebPages/site/images "$B"/
mkdir -p "$D"
cp 019_FenriVex/src/MZ_config.xml 019_FenriVex/src/Prospects.xml "$D"/
[ -f "$D/mz_db.sdf" ] || csharp -r:001_FenriVex/src/bin/Debug/FenriVexSetup.exe -e 'new FenriVex.PPC.Setup.MZ_Util().InitializeDB();' >/dev/null
cd "$B" && exec mono bradara.exe

#!/usr/bin/env bash
# Install step of the stand-in programs ZipCompress.exe, Sky-eye2.exe, Mapget Pro.exe and excel.exe:
# builds them; each build registers the program (HKEY_CURRENT_USER\<its key>, value InstallPath; for
# excel.exe App Paths\excel.exe, its path as the default value) through "mono <program>.exe /register",
# where the album program looks for it.
set -e
here="$(cd "$(dirname "$0")" && pwd)"
for p in "ZipCompress/ZipCompress.vbproj" "Sky-eye2/Sky-eye2.vbproj" "Mapget Pro/Mapget Pro.vbproj" "Excel/Excel.vbproj"; do
  dotnet build "$here/$p" -nologo -v:q
done
# the stand-in for the maker's download server: built only, the program reaches it through http_proxy (README)
dotnet build "$here/DownloadServer/DownloadServer.vbproj" -nologo -v:q

#!/bin/sh
# Builds Multi PDF Merger and starts it under Mono, with Ghostscript from stubs/ProgramFiles
# unless ProgramFiles is already set (see README).
here=$(cd "$(dirname "$0")" && pwd)
dotnet build "$here/src/App.vbproj" -nologo -v q -clp:ErrorsOnly || exit 1
export ProgramFiles="${ProgramFiles-$here/stubs/ProgramFiles}" MONO_IOMAP=all
exec mono "$here/src/bin/Debug/net48/MultiPDFMerger.exe" "$@"

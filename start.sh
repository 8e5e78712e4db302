#!/usr/bin/env bash
# The start command: builds the wizard if needed, starts the stand-in directory database (stubs/db)
# if it is not running, and runs the program under Mono with the stubs/commands stand-ins on its PATH.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
exe="$here/src/bin/Debug/net48/ConnectionDistributionListBuilder.exe"
[ -f "$exe" ] || dotnet build "$here/DistributionListBuilder.slnx" >/dev/null
bash "$here/stubs/db/start.sh" >/dev/null
export PATH="$here/stubs/commands:$PATH" MONO_IOMAP=all
cd "$(dirname "$exe")"
exec mono "$exe" "$@"

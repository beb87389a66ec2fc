#!/usr/bin/env bash
# Builds the library, the stand-ins and the tests, then runs the tests under Mono.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
# Windows authentication to the stand-in SQL Server: NTLM through GSSAPI, as the stand-in's user.
export NTLM_USER_FILE="$PWD/stubs/SqlServer/windows-user.txt"
# Mono (with mkbundle), libgdiplus, libsqlite3 and gss-ntlmssp come from Debian when missing.
if ! command -v mono >/dev/null || ! command -v mkbundle >/dev/null || ! ldconfig -p | grep libgdiplus >/dev/null || ! ldconfig -p | grep libsqlite3 >/dev/null || ! dpkg -s gss-ntlmssp >/dev/null 2>&1; then
  apt-get update
  DEBIAN_FRONTEND=noninteractive apt-get install -y mono-complete libgdiplus libsqlite3-0 gss-ntlmssp
fi
dotnet build tests/Tests.vbproj -nologo -v q
RUNNER="$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
set +e
mono "$RUNNER" tests/bin/Debug/net48/Tests.dll -parallel none | tee /tmp/xunit-output.txt
status=${PIPESTATUS[0]}
set -e
# The plain closing line: "N passed, N failed".
sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' /tmp/xunit-output.txt |
  awk '{print ($1-$2-$3-$4) " passed, " ($2+$3) " failed, " $4 " skipped"}'
exit "$status"

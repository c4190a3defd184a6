#!/usr/bin/env bash
# Builds the whole solution, starts the services the tests use on 127.0.0.1 (SMTP, FTP),
# runs every test under Mono and stops the services again. Exits non-zero on any failure.
set -euo pipefail
cd "$(dirname "$0")/.."
raiz=$(pwd)

dotnet build Enterprise.sln -nologo -v q -clp:ErrorsOnly

trabalho=$(mktemp -d)
export ENT_SMTP_PORT=${ENT_SMTP_PORT:-2525}
export ENT_FTP_PORT=${ENT_FTP_PORT:-2121}
export ENT_CEP_PORT=${ENT_CEP_PORT:-8089}
export ENT_MAILDIR="$trabalho/maildir"
export ENT_FTP_DIR="$trabalho/ftp"
export ENT_FTP_USER=madeback ENT_FTP_PASS=segredo
mkdir -p "$ENT_MAILDIR"/{new,cur,tmp} "$ENT_FTP_DIR"

pids=()
parar() { for p in "${pids[@]}"; do kill "$p" 2>/dev/null || true; done; rm -rf "$trabalho"; }
trap parar EXIT

/usr/bin/python3 -m aiosmtpd -n -l "127.0.0.1:$ENT_SMTP_PORT" -c aiosmtpd.handlers.Mailbox "$ENT_MAILDIR" &
pids+=($!)
/usr/bin/python3 -m pyftpdlib -i 127.0.0.1 -p "$ENT_FTP_PORT" -u "$ENT_FTP_USER" -P "$ENT_FTP_PASS" -d "$ENT_FTP_DIR" -w >"$trabalho/ftp.log" 2>&1 &
pids+=($!)
/usr/bin/python3 stubs/cep/servidor_cep.py "$ENT_CEP_PORT" &
pids+=($!)
for porta in "$ENT_SMTP_PORT" "$ENT_FTP_PORT" "$ENT_CEP_PORT"; do
  for _ in $(seq 50); do (echo >"/dev/tcp/127.0.0.1/$porta") 2>/dev/null && break; sleep 0.2; done
done

# The programs are Brazilian: dates and numbers in pt-BR. The CEP look-up reaches its stand-in
# through the proxy setting that Mono's WebRequest honours.
export MONO_IOMAP=all LANG=pt_BR.UTF-8
export http_proxy="http://127.0.0.1:$ENT_CEP_PORT" no_proxy="127.0.0.1,localhost"
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48"
set +e
# A home of their own keeps the settings the tests save (Mono's registry) out of the user's.
mkdir -p "$trabalho/home"
HOME="$trabalho/home" xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner/xunit.console.exe" tests/bin/Debug/Enterprise.Tests.dll -parallel none -noshadow -xml "$trabalho/resultado.xml" "$@"
rc=$?
set -e
/usr/bin/python3 - "$trabalho/resultado.xml" <<'PY'
import sys, xml.etree.ElementTree as ET
a = ET.parse(sys.argv[1]).getroot().find('assembly')
print(f"Tests: {a.get('passed')} passed, {a.get('failed')} failed, {a.get('skipped')} skipped")
PY
exit $rc

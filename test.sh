#!/usr/bin/env bash
# Builds the program, the stand-ins and the tests, then runs the tests under Mono in Xvfb with a
# registry of their own. Extra arguments go to the xunit console runner (e.g. -method NAME).
set -eu
here=$(cd "$(dirname "$0")" && pwd)
dotnet build "$here/tests/Tests.vbproj" -nologo -v q -clp:"NoSummary;ErrorsOnly"
# The runner goes beside the program, so that the program's own folder (Application.StartupPath)
# is the build output, as it is for the program itself.
cp "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net472/* "$here/tests/bin/Debug/net48/"
runner="$here/tests/bin/Debug/net48/xunit.console.exe"
scratch=$(mktemp -d)
trap 'rm -rf "$scratch"' EXIT
export MONO_REGISTRY_PATH="$scratch/registry" TASK_SCHEDULER_STORE="$scratch/tasks" PATH="$here/stubs:$PATH" MONO_IOMAP=all

# Local servers on 127.0.0.1 for the FTP, SFTP and SMTP tests, stopped on exit.
export FTP_PORT=2121 FTP_USER=fdm FTP_PASSWORD=fdm-ftp-pw FTP_ROOT="$scratch/ftp"
export SFTP_PORT=2222 SFTP_USER=fdmsftp SFTP_PASSWORD=fdm-sftp-pw SMTP_PORT=2525 MAIL_DIR="$scratch/mail"
mkdir -p "$FTP_ROOT"
/usr/bin/python3 -m pyftpdlib -i 127.0.0.1 -p "$FTP_PORT" -d "$FTP_ROOT" -u "$FTP_USER" -P "$FTP_PASSWORD" -w >"$scratch/ftp.log" 2>&1 &
pids=$!
/usr/bin/python3 -m aiosmtpd -n -l "127.0.0.1:$SMTP_PORT" -c aiosmtpd.handlers.Mailbox "$MAIL_DIR" >"$scratch/smtp.log" 2>&1 &
pids="$pids $!"
export UPDATE_DIR="$scratch/updates" UPDATE_PORT=8089
mkdir -p "$UPDATE_DIR" && cp "$here/stubs/latest-build.txt" "$UPDATE_DIR/"
/usr/bin/python3 -m http.server "$UPDATE_PORT" --bind 127.0.0.1 --directory "$UPDATE_DIR" >"$scratch/updates.log" 2>&1 &
pids="$pids $!"
id "$SFTP_USER" >/dev/null 2>&1 || useradd -m "$SFTP_USER"
echo "$SFTP_USER:$SFTP_PASSWORD" | chpasswd
export SFTP_ROOT=$(getent passwd "$SFTP_USER" | cut -d: -f6)
mkdir -p /run/sshd
ssh-keygen -q -t ed25519 -N '' -f "$scratch/host_key"
cat > "$scratch/sshd_config" <<CFG
Port $SFTP_PORT
ListenAddress 127.0.0.1
HostKey $scratch/host_key
PidFile $scratch/sshd.pid
PasswordAuthentication yes
KbdInteractiveAuthentication no
UsePAM no
StrictModes no
Subsystem sftp internal-sftp
CFG
/usr/sbin/sshd -f "$scratch/sshd_config" -D -e >"$scratch/sshd.log" 2>&1 &
pids="$pids $!"
trap 'kill $pids 2>/dev/null; rm -rf "$scratch"' EXIT
for port in "$FTP_PORT" "$SMTP_PORT" "$SFTP_PORT" "$UPDATE_PORT"; do
  for _ in $(seq 50); do (exec 3<>"/dev/tcp/127.0.0.1/$port") 2>/dev/null && break; sleep 0.2; done
done
set +e
xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" "$here/tests/bin/Debug/net48/Tests.dll" -noshadow -parallel none -xml "$scratch/results.xml" "$@"
code=$?
set -e
# The closing line in the plain form that CI reads.
python3 - "$scratch/results.xml" <<'PY'
import sys, xml.etree.ElementTree as ET
a = ET.parse(sys.argv[1]).getroot().find('assembly')
print("%s passed, %s failed, %s skipped" % (a.get('passed'), int(a.get('failed')) + int(a.get('errors') or 0), a.get('skipped')))
PY
exit $code

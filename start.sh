#!/usr/bin/env bash
# Builds and serves the Subjects page at http://127.0.0.1:8080/subjects.aspx until interrupted,
# then stops what it started. With a command after it (./test.sh), runs that command against the
# started site instead, and exits with its result.
set -euo pipefail
cd "$(dirname "$0")"
missing=()
for package in mono-devel mono-fastcgi-server4 nginx-light mariadb-server; do
    dpkg -s "$package" >/dev/null 2>&1 || missing+=("$package")
done
if [ ${#missing[@]} -gt 0 ]; then
    apt-get update -q
    DEBIAN_FRONTEND=noninteractive apt-get install -y -q "${missing[@]}"
fi
dotnet build src/App.vbproj -nologo -v q

data=$PWD/.data
pids=()
stop() { kill "${pids[@]}" 2>/dev/null || true; wait; }
trap stop EXIT
trap 'exit 130' INT TERM

mkdir -p "$data"
[ -d "$data/db" ] || mariadb-install-db --datadir="$data/db" --user=root >"$data/db.log" 2>&1
mariadbd --datadir="$data/db" --socket="$data/db.sock" --port=3306 --bind-address=127.0.0.1 --user=root 2>>"$data/db.log" &
pids+=($!)
db="mariadb --socket=$data/db.sock"
for _ in $(seq 60); do $db -e '' 2>/dev/null && break; sleep 1; done
$db -e "CREATE DATABASE IF NOT EXISTS subjects; CREATE USER IF NOT EXISTS 'subjects'@'localhost' IDENTIFIED BY 'subjects'; GRANT ALL ON subjects.* TO 'subjects'@'localhost';"
$db subjects < src/subjectmast.sql

fastcgi-mono-server4 /applications=/:"$PWD/src" /socket=tcp:127.0.0.1:9000 >"$data/fastcgi.log" 2>&1 &
pids+=($!)
nginx -p "$PWD/" -c nginx.conf &
pids+=($!)
for _ in $(seq 60); do curl -sf -o /dev/null http://127.0.0.1:8080/Login.aspx && break; sleep 1; done

if [ $# -gt 0 ]; then
    "$@"
else
    echo "Serving http://127.0.0.1:8080/subjects.aspx (Ctrl-C stops it)"
    wait
fi

#!/usr/bin/env bash
# Starts the site as ./start.sh does, runs the tests against it, stops the site, and exits with
# the tests' result. The row with code 000 is the one that the page's search leaves out.
cd "$(dirname "$0")"
exec ./start.sh bash -c "mariadb --socket=.data/db.sock subjects -e \"INSERT IGNORE INTO subjectmast VALUES ('000', '(none)')\" && dotnet test tests/Tests.vbproj"

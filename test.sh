#!/bin/bash
# Starts the site as start.sh does, replaces the database's rows with the tests' own and runs the tests.
set -e
cd "$(dirname "$0")"
./start.sh
PGPASSWORD=cas psql -h localhost -U cas -d cas -qf tests/data.sql
dotnet test tests/Tests.vbproj

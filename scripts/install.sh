#!/bin/bash
# Installs the Debian packages that the build, the program's run and the tests need.
set -e
if [ "$(id -u)" = "0" ]; then SUDO=""; else SUDO="sudo"; fi
export DEBIAN_FRONTEND=noninteractive
$SUDO apt-get update -q
$SUDO apt-get install -y -q --no-install-recommends \
  mono-runtime libmono-system-windows-forms4.0-cil libmono-system-data4.0-cil \
  libmono-sqlite4.0-cil libsqlite3-0 libmono-system-xml-linq4.0-cil libmono-system-web4.0-cil \
  libmono-system-runtime-serialization4.0-cil libmono-system-net-http4.0-cil \
  mono-devel libgdiplus fonts-dejavu-core xvfb xauth sqlite3

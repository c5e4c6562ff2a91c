#!/usr/bin/env bash
# Services for running and testing FenneVex on Debian 12 (CI and developers; run as root,
# safe to run again): installs Mono, Xvfb, MariaDB and its ODBC driver, registers the
# driver as "MySQL ODBC 3.51 Driver", starts MariaDB (no systemd needed), loads the
# SYRINEX stand-in (syrinex.sql next to this script) and starts Xvfb on :99 when DISPLAY
# is unset. A script cannot set its caller's DISPLAY, so use it like this:
#   bash stubs/services.sh && export DISPLAY=${DISPLAY:-:99}
set -euo pipefail
here=$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)

[ "$(id -u)" -eq 0 ] || { echo "services: run as root (sudo bash $0)" >&2; exit 1; }

# 1. Debian packages
missing=""
for p in mono-complete xvfb xauth mariadb-server unixodbc odbc-mariadb; do
  dpkg-query -W -f='${Status}' "$p" 2>/dev/null | grep -q 'ok installed' || missing="$missing $p"
done
if [ -n "$missing" ]; then
  echo "services: installing$missing (log /tmp/services-apt.log)"
  { apt-get update -q &&
    DEBIAN_FRONTEND=noninteractive apt-get install -y -o DPkg::Lock::Timeout=600 $missing
  } >/tmp/services-apt.log 2>&1 || { tail -n 20 /tmp/services-apt.log >&2; exit 1; }
else
  echo "services: packages present"
fi

# 2. ODBC driver under the name the program writes into its connection string
drv=$(dpkg -L odbc-mariadb | grep -m1 '/libmaodbc\.so$') ||
  { echo "services: libmaodbc.so not found" >&2; exit 1; }
if grep -qF '[MySQL ODBC 3.51 Driver]' /etc/odbcinst.ini 2>/dev/null; then
  echo "services: ODBC driver already registered"
else
  printf '\n[MySQL ODBC 3.51 Driver]\nDescription=MariaDB Connector/ODBC\nDriver=%s\n' "$drv" >>/etc/odbcinst.ini
  echo "services: ODBC driver registered ($drv)"
fi

# 3. MariaDB
if mysqladmin ping >/dev/null 2>&1; then
  echo "services: MariaDB already running"
else
  # A server of an earlier run may still be ending; its pid file would make mysqld_safe quit.
  pid=$(cat /run/mysqld/mysqld.pid 2>/dev/null || true)
  if [ -n "$pid" ] && kill "$pid" 2>/dev/null; then
    for _ in $(seq 30); do kill -0 "$pid" 2>/dev/null || break; sleep 1; done
  fi
  rm -f /run/mysqld/mysqld.pid
  install -d -o mysql -g mysql /run/mysqld
  setsid mysqld_safe </dev/null >/tmp/services-mysqld.log 2>&1 &
  for _ in $(seq 60); do mysqladmin ping >/dev/null 2>&1 && break; sleep 1; done
  mysqladmin ping >/dev/null 2>&1 ||
    { echo "services: MariaDB did not start (see /tmp/services-mysqld.log, /var/log/mysql)" >&2; exit 1; }
  echo "services: MariaDB started"
fi

# 4. SYRINEX stand-in database
mysql <"$here/syrinex.sql"
echo "services: SYRINEX_WAWI_DB loaded (login syrinex/syrinex, 127.0.0.1:3306)"

# 5. X display
x99_up() { [ -S /tmp/.X11-unix/X99 ] && kill -0 "$(tr -d ' ' </tmp/.X99-lock 2>/dev/null)" 2>/dev/null; }
if [ -n "${DISPLAY:-}" ]; then
  echo "services: DISPLAY=$DISPLAY already set, no Xvfb started"
elif x99_up; then
  echo "services: Xvfb already running on :99 (export DISPLAY=:99)"
else
  rm -f /tmp/.X11-unix/X99
  setsid Xvfb :99 -screen 0 1280x1024x24 -nolisten tcp </dev/null >/tmp/services-xvfb.log 2>&1 &
  for _ in $(seq 20); do x99_up && break; sleep 0.5; done
  x99_up || { echo "services: Xvfb did not start (see /tmp/services-xvfb.log)" >&2; exit 1; }
  echo "services: Xvfb started on :99 (export DISPLAY=:99)"
fi

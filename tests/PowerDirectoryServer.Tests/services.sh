#!/usr/bin/env bash
# Starts the services the phonebook source tests read, on 127.0.0.1, with test data:
#  - slapd on port 3899, base dc=powerdirectory,dc=test (admin cn=admin,... password secret);
#  - PostgreSQL (Debian cluster) with database pdtest, user pdtest/pdtest, table contacts,
#    reached through the unixODBC data source "PowerDirectoryTest" (PostgreSQL Unicode driver).
# Installs the Debian packages if missing; safe to run again (a running slapd is kept).
set -euo pipefail
export DEBIAN_FRONTEND=noninteractive
need=""
for p in slapd ldap-utils postgresql unixodbc odbc-postgresql; do
  dpkg -s "$p" >/dev/null 2>&1 || need="$need $p"
done
if [ -n "$need" ]; then apt-get install -y $need; fi

# --- LDAP ---
dir=/tmp/pd-slapd
if ! { [ -f $dir/slapd.pid ] && kill -0 "$(cat $dir/slapd.pid)" 2>/dev/null; }; then
  rm -rf $dir && mkdir -p $dir/db
  cat > $dir/slapd.conf <<CONF
include /etc/ldap/schema/core.schema
include /etc/ldap/schema/cosine.schema
include /etc/ldap/schema/inetorgperson.schema
pidfile $dir/slapd.pid
modulepath /usr/lib/ldap
moduleload back_mdb
database mdb
maxsize 10485760
suffix "dc=powerdirectory,dc=test"
rootdn "cn=admin,dc=powerdirectory,dc=test"
rootpw secret
directory $dir/db
CONF
  cat > $dir/data.ldif <<LDIF
dn: dc=powerdirectory,dc=test
objectClass: dcObject
objectClass: organization
o: PowerDirectory Test
dc: powerdirectory

dn: ou=people,dc=powerdirectory,dc=test
objectClass: organizationalUnit
ou: people

dn: uid=asmith,ou=people,dc=powerdirectory,dc=test
objectClass: inetOrgPerson
uid: asmith
cn: Anna Smith
givenName: Anna
sn: Smith
telephoneNumber: 0301234567
mobile: 01701234567
mail: anna.smith@example.org
o: Smith Ltd
employeeNumber: 1001

dn: uid=bjones,ou=people,dc=powerdirectory,dc=test
objectClass: inetOrgPerson
uid: bjones
cn: Bob Jones
givenName: Bob
sn: Jones
telephoneNumber: 2345
mail: bob.jones@example.org
employeeNumber: 1002
LDIF
  slapadd -q -f $dir/slapd.conf -l $dir/data.ldif
  slapd -f $dir/slapd.conf -h ldap://127.0.0.1:3899/
  for i in $(seq 1 50); do ldapsearch -x -H ldap://127.0.0.1:3899 -b dc=powerdirectory,dc=test -s base >/dev/null 2>&1 && break; sleep 0.2; done
fi

# --- PostgreSQL + ODBC ---
ver=$(pg_lsclusters -h | awk 'NR==1{print $1}')
cluster=$(pg_lsclusters -h | awk 'NR==1{print $2}')
if [ -z "$ver" ]; then
  ver=$(ls /usr/lib/postgresql | sort -n | tail -1); cluster=main
  pg_createcluster "$ver" "$cluster"
fi
pg_lsclusters -h | awk -v c="$cluster" '$2==c{print $4}' | grep -q online || pg_ctlcluster "$ver" "$cluster" start
for i in $(seq 1 50); do su postgres -c "psql -qAtc 'select 1'" >/dev/null 2>&1 && break; sleep 0.2; done
su postgres -c "psql -qAt" <<'SQL'
SELECT 'CREATE ROLE pdtest LOGIN PASSWORD ''pdtest''' WHERE NOT EXISTS (SELECT FROM pg_roles WHERE rolname='pdtest')\gexec
SELECT 'CREATE DATABASE pdtest OWNER pdtest' WHERE NOT EXISTS (SELECT FROM pg_database WHERE datname='pdtest')\gexec
SQL
PGPASSWORD=pdtest psql -q -h 127.0.0.1 -U pdtest pdtest <<'SQL'
DROP TABLE IF EXISTS contacts;
CREATE TABLE contacts (id varchar(10), firstname varchar(50), lastname varchar(50), company varchar(50),
  email varchar(80), office varchar(30), mobile varchar(30), street varchar(80), city varchar(50));
INSERT INTO contacts VALUES
  ('1', 'Carl', 'Miller', 'Miller Inc', 'carl@example.org', '00301234567', '01719876543', 'Main St 1', 'Berlin'),
  ('2', 'Dora', 'Lee', NULL, 'dora@example.org', '3456', '', 'Side St 2', 'Bonn');
SQL
odbcinst -q -s -n PowerDirectoryTest >/dev/null 2>&1 || odbcinst -i -s -l -r <<'ODBC'
[PowerDirectoryTest]
Driver=PostgreSQL Unicode
Servername=127.0.0.1
Port=5432
Database=pdtest
ODBC
echo "services ready: slapd 127.0.0.1:3899, PostgreSQL DSN PowerDirectoryTest"

#!/usr/bin/env bash
# Stand-in for Windows sign-in and the TFS servers, for this machine only. Source it (". stubs/start.sh"):
# - makes a throwaway MIT Kerberos realm in .run/ (not tracked) with the user's principal and
#   MSSQLSvc/localhost:1433, starts krb5kdc on a high local port and runs kinit, so that SqlClient's
#   Integrated Security gets a ticket; it exports KRB5_CONFIG and KRB5CCNAME;
# - builds and starts stubs/TfsServer (TDS on 127.0.0.1:1433, HTTP on localhost:8080/tfs), its data in
#   .run/data, made anew from the seeds unless KEEP_DATA=1.
stubs=$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)
run=$(dirname "$stubs")/.run
realm=TFSLAB.TEST
kdc_port=28088
[ -f "$run/kdc.pid" ] && kill "$(cat "$run/kdc.pid")" 2>/dev/null
[ -f "$run/server.pid" ] && kill "$(cat "$run/server.pid")" 2>/dev/null
rm -rf "$run/krb" && mkdir -p "$run/krb"
[ "$KEEP_DATA" = 1 ] || rm -rf "$run/data"
cat > "$run/krb/krb5.conf" <<CONF
[libdefaults]
 default_realm = $realm
 dns_lookup_kdc = false
 dns_lookup_realm = false
 rdns = false
 dns_canonicalize_hostname = false
[realms]
 $realm = {
  kdc = 127.0.0.1:$kdc_port
 }
[domain_realm]
 localhost = $realm
CONF
cat > "$run/krb/kdc.conf" <<CONF
[kdcdefaults]
 kdc_ports = $kdc_port
 kdc_tcp_ports = $kdc_port
[realms]
 $realm = {
  database_name = $run/krb/principal
  key_stash_file = $run/krb/stash
  acl_file = $run/krb/kadm5.acl
 }
CONF
export KRB5_CONFIG=$run/krb/krb5.conf KRB5_KDC_PROFILE=$run/krb/kdc.conf KRB5CCNAME=FILE:$run/krb/ccache
kdb5_util create -s -r $realm -P stand-in >/dev/null
kadmin.local -q "addprinc -randkey $(whoami)" >/dev/null 2>&1
kadmin.local -q "addprinc -randkey MSSQLSvc/localhost:1433" >/dev/null 2>&1
kadmin.local -q "ktadd -k $run/krb/user.keytab $(whoami)" >/dev/null 2>&1
krb5kdc -P "$run/kdc.pid"
sleep 1
kinit -k -t "$run/krb/user.keytab" "$(whoami)"
dotnet build -v q "$stubs/TfsServer/TfsServer.vbproj" >/dev/null 2>&1
dotnet "$stubs/TfsServer/bin/Debug/net10.0/TfsServer.dll" 1433 "$run/data" > "$run/server.log" 2>&1 &
echo $! > "$run/server.pid"
for i in $(seq 50); do grep -q TfsServer "$run/server.log" && break; sleep 0.2; done
export MONO_IOMAP=all

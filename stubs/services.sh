# Stand-in for Windows sign-in and SQL Server, to be sourced after the build (. stubs/services.sh):
# it creates and starts a local Kerberos realm (MIT's KDC), signs the user in, points
# dbserver.example at 127.0.0.1 and starts the SQL Server stand-in on 127.0.0.1:1433, with the
# database file $MEGASHOP_DB. The variables it exports let the start command find the ticket.
stubs=$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)
run=/var/tmp/megashop
user=$(id -un)
export KRB5_CONFIG=$stubs/kerberos/krb5.conf KRB5_KDC_PROFILE=$stubs/kerberos/kdc.conf KRB5CCNAME=FILE:$run/ccache
export MEGASHOP_DB=$run/QuadaVik.db
mkdir -p $run
listening() { for try in $(seq 50); do (echo > /dev/tcp/127.0.0.1/$1) 2> /dev/null && return; sleep 0.2; done; }
if [ ! -e $run/keytab ]; then
    kdb5_util create -s -P "$(head -c 24 /dev/urandom | base64)" > /dev/null
    for principal in "$user" MSSQLSvc/dbserver.example; do
        kadmin.local -q "addprinc -randkey $principal" > /dev/null 2>&1
    done
    kadmin.local -q "ktadd -k $run/keytab $user" > /dev/null
fi
pgrep -x krb5kdc > /dev/null || krb5kdc
listening 8888
kinit -k -t $run/keytab "$user"
grep -q " dbserver.example$" /etc/hosts || echo "127.0.0.1 dbserver.example" >> /etc/hosts
if ! pgrep -f SqlServer.exe > /dev/null; then
    mono "$stubs/SqlServer/bin/Debug/net48/SqlServer.exe" "$MEGASHOP_DB" "$stubs/../src/MegaShop.sql" > $run/sqlserver.log 2>&1 < /dev/null &
fi
listening 1433

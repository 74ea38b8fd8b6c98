#!/usr/bin/env bash
# Test servers for GALLETO's transfer code, on 127.0.0.1 only (run as root, no systemd needed):
#   vsftpd: plain FTP + explicit TLS (AUTH TLS), and implicit TLS; OpenSSH sshd for SFTP.
# Usage: bash .ci/servers.sh start|stop
# start (re)starts them and writes $STATE/env, to be sourced by the tests; $STATE/<server>.pid
# holds each listener's pid.
set -euo pipefail

STATE=/tmp/galleto-servers
HOST=127.0.0.1
FTP_PORT=2121
FTPS_PORT=2990
SFTP_PORT=2222
TEST_USER=galleto
TEST_PASSWORD=galleto-test-pw

stop_servers() {
    local f pid
    for f in "$STATE"/*.pid; do
        [ -e "$f" ] || continue
        pid=$(cat "$f")
        # Each server runs as the leader of its own session: end its group (listener + sessions).
        kill -- "-$pid" 2>/dev/null || kill "$pid" 2>/dev/null || true
        for _ in $(seq 50); do kill -0 "$pid" 2>/dev/null || break; sleep 0.1; done
        rm -f "$f"
    done
}

wait_port() {
    for _ in $(seq 100); do
        (exec 3<>"/dev/tcp/$HOST/$1") 2>/dev/null && return 0
        sleep 0.1
    done
    echo "servers.sh: nothing answers on port $1" >&2
    return 1
}

write_vsftpd_conf() { # port, pasv range start, extra lines
    cat > "$STATE/vsftpd-$1.conf" <<CONF
listen=YES
listen_ipv6=NO
listen_address=$HOST
listen_port=$1
background=NO
anonymous_enable=NO
local_enable=YES
write_enable=YES
local_umask=022
chroot_local_user=YES
allow_writeable_chroot=YES
seccomp_sandbox=NO
pam_service_name=vsftpd
secure_chroot_dir=$STATE/empty
pasv_enable=YES
pasv_address=$HOST
pasv_min_port=$2
pasv_max_port=$(($2 + 19))
ssl_enable=YES
rsa_cert_file=$STATE/cert.pem
rsa_private_key_file=$STATE/key.pem
require_ssl_reuse=NO
vsftpd_log_file=$STATE/vsftpd-$1.log
$3
CONF
}

start_servers() {
    stop_servers
    mkdir -p "$STATE/empty" /run/sshd
    chmod 755 "$STATE/empty"

    id "$TEST_USER" >/dev/null 2>&1 || useradd -m -s /bin/bash "$TEST_USER"
    grep -qx /bin/bash /etc/shells || echo /bin/bash >> /etc/shells
    echo "$TEST_USER:$TEST_PASSWORD" | chpasswd
    local root
    root=$(getent passwd "$TEST_USER" | cut -d: -f6)

    [ -s "$STATE/cert.pem" ] || openssl req -x509 -newkey rsa:2048 -nodes -days 3650 \
        -subj "/CN=$HOST" -keyout "$STATE/key.pem" -out "$STATE/cert.pem" 2>/dev/null
    for t in ed25519 rsa; do
        [ -s "$STATE/ssh_host_${t}_key" ] || ssh-keygen -q -t "$t" -N '' -f "$STATE/ssh_host_${t}_key"
    done

    write_vsftpd_conf "$FTP_PORT" 40000 "force_local_logins_ssl=NO
force_local_data_ssl=NO"
    write_vsftpd_conf "$FTPS_PORT" 40020 "implicit_ssl=YES"
    cat > "$STATE/sshd.conf" <<CONF
Port $SFTP_PORT
ListenAddress $HOST
HostKey $STATE/ssh_host_ed25519_key
HostKey $STATE/ssh_host_rsa_key
PidFile $STATE/sshd.daemon
PasswordAuthentication yes
KbdInteractiveAuthentication no
UsePAM yes
PermitRootLogin no
AllowUsers $TEST_USER
Subsystem sftp internal-sftp
CONF

    for port in "$FTP_PORT" "$FTPS_PORT"; do
        setsid /usr/sbin/vsftpd "$STATE/vsftpd-$port.conf" </dev/null >>"$STATE/vsftpd-$port.out" 2>&1 9>&- &
        echo $! > "$STATE/vsftpd-$port.pid"
    done
    setsid /usr/sbin/sshd -D -f "$STATE/sshd.conf" -E "$STATE/sshd.log" </dev/null 9>&- &
    echo $! > "$STATE/sshd.pid"

    wait_port "$FTP_PORT"; wait_port "$FTPS_PORT"; wait_port "$SFTP_PORT"

    cat > "$STATE/env" <<ENV
export GALLETO_TEST_HOST=$HOST
export GALLETO_TEST_FTP_PORT=$FTP_PORT
export GALLETO_TEST_FTPS_PORT=$FTPS_PORT
export GALLETO_TEST_SFTP_PORT=$SFTP_PORT
export GALLETO_TEST_USER=$TEST_USER
export GALLETO_TEST_PASSWORD=$TEST_PASSWORD
export GALLETO_TEST_ROOT=$root
export GALLETO_TEST_SERVERS=$STATE
ENV
    echo "servers.sh: FTP $FTP_PORT, FTPS (implicit) $FTPS_PORT, SFTP $SFTP_PORT on $HOST; settings in $STATE/env"
}

mkdir -p "$STATE"
exec 9>"$STATE/servers.lock"; flock 9   # one start/stop at a time
case "${1:-}" in
    start) start_servers ;;
    stop) stop_servers ;;
    *) echo "usage: $0 start|stop" >&2; exit 2 ;;
esac

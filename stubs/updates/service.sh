# The vendor's update server on this machine: MariaDB with the updates schema, OpenSSH on port
# 5577 for the tunnel, the MariaDB ODBC driver under the name the code asks for, the vendor host
# names on 127.0.0.1, and an SMTP sink on 127.0.0.1:25 that keeps each message as a file in
# $SMTP_SINK_DIR/new (default /tmp/smtp-sink). Installs nothing (packages: openssh-server
# mariadb-server unixodbc odbc-mariadb python3-aiosmtpd).
# Use: bash stubs/updates/service.sh start|stop, or source it and call updates_service_start/stop.

UPDATES_DIR="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"

updates_service_start() {
    grep -q "ssh.updates-vendor.example" /etc/hosts ||
        echo "127.0.0.1 ssh.updates-vendor.example vendor-server.example" >> /etc/hosts
    odbcinst -q -d -n "MySQL ODBC 3.51 Driver" >/dev/null 2>&1 ||
        printf '[MySQL ODBC 3.51 Driver]\nDriver=%s\n' "$(dpkg -L odbc-mariadb | grep -m1 '/libmaodbc\.so$')" |
        odbcinst -i -d -r >/dev/null
    mariadb-admin ping >/dev/null 2>&1 || service mariadb start >/dev/null
    mariadb < "$UPDATES_DIR/updates.sql"
    id UPDATES_SSH >/dev/null 2>&1 || useradd --badname -M -d /nonexistent -s /usr/sbin/nologin UPDATES_SSH
    echo 'UPDATES_SSH:SSH_PASSWORD_PLACEHOLDER' | chpasswd
    mkdir -p /run/sshd
    ls /etc/ssh/ssh_host_*_key >/dev/null 2>&1 || ssh-keygen -A >/dev/null
    [ -f /run/updates-sshd.pid ] && kill -0 "$(cat /run/updates-sshd.pid)" 2>/dev/null ||
        /usr/sbin/sshd -f "$UPDATES_DIR/sshd_config"
    mkdir -p "${SMTP_SINK_DIR:-/tmp/smtp-sink}"/{tmp,new,cur}
    if ! { [ -f /run/smtp-sink.pid ] && kill -0 "$(cat /run/smtp-sink.pid)" 2>/dev/null; }; then
        /usr/bin/python3 -m aiosmtpd -n -l 127.0.0.1:25 -c aiosmtpd.handlers.Mailbox "${SMTP_SINK_DIR:-/tmp/smtp-sink}" >/dev/null 2>&1 &
        echo $! > /run/smtp-sink.pid
    fi
}

updates_service_stop() {
    [ -f /run/smtp-sink.pid ] && kill "$(cat /run/smtp-sink.pid)" 2>/dev/null
    rm -f /run/smtp-sink.pid
    [ -f /run/updates-sshd.pid ] && kill "$(cat /run/updates-sshd.pid)" 2>/dev/null
    rm -f /run/updates-sshd.pid
    mariadb-admin ping >/dev/null 2>&1 && service mariadb stop >/dev/null
    return 0
}

case "${1:-}" in
    start) updates_service_start ;;
    stop) updates_service_stop ;;
esac

# The web shop servers on this machine: MariaDB with the two shop databases (webshop.sql), the
# MariaDB ODBC driver under the name WebSync asks for, and OpenSSH on 127.0.0.1:2222 for the
# tunnels. Installs nothing (packages: mariadb-server unixodbc odbc-mariadb openssh-server).
# Use: bash stubs/webshop/service.sh start|stop, or source it and call webshop_service_start/stop.

WEBSHOP_DIR="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"

webshop_service_start() {
    odbcinst -q -d -n "MySQL ODBC 3.51 Driver" >/dev/null 2>&1 ||
        printf '[MySQL ODBC 3.51 Driver]\nDriver=%s\n' "$(dpkg -L odbc-mariadb | grep -m1 '/libmaodbc\.so$')" |
        odbcinst -i -d -r >/dev/null
    mariadb-admin ping >/dev/null 2>&1 || service mariadb start >/dev/null
    mariadb < "$WEBSHOP_DIR/webshop.sql"
    id WEBSHOP_SSH >/dev/null 2>&1 || useradd --badname -M -d /nonexistent -s /usr/sbin/nologin WEBSHOP_SSH
    echo 'WEBSHOP_SSH:webshop_ssh_pw' | chpasswd
    mkdir -p /run/sshd
    ls /etc/ssh/ssh_host_*_key >/dev/null 2>&1 || ssh-keygen -A >/dev/null
    [ -f /run/webshop-sshd.pid ] && kill -0 "$(cat /run/webshop-sshd.pid)" 2>/dev/null ||
        /usr/sbin/sshd -f "$WEBSHOP_DIR/sshd_config"
}

webshop_service_stop() {
    [ -f /run/webshop-sshd.pid ] && kill "$(cat /run/webshop-sshd.pid)" 2>/dev/null
    rm -f /run/webshop-sshd.pid
    mariadb-admin ping >/dev/null 2>&1 && service mariadb stop >/dev/null
    return 0
}

case "${1:-}" in
    start) webshop_service_start ;;
    stop) webshop_service_stop ;;
esac

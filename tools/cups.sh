#!/bin/bash
# CUPS と仮想プリンター PDF（CUPS-PDF）の起動・停止。何もインストールしない。
# bash tools/cups.sh start|stop   印字結果は /etc/cups/cups-pdf.conf の Out（既定 ${HOME}/PDF）へ
set -e
STATE=/tmp/briteno-cups.state
case "$1" in
start)
    touch "$STATE"
    if ! lpstat -r 2>/dev/null | grep -q "is running"; then
        /usr/sbin/cupsd
        for i in $(seq 1 50); do lpstat -r 2>/dev/null | grep -q "is running" && break; sleep 0.2; done
        echo "cupsd $(pgrep -xo cupsd)" >> "$STATE"
    fi
    if ! lpstat -p PDF >/dev/null 2>&1; then
        lpadmin -p PDF -v cups-pdf:/ -E -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd
        echo "printer PDF" >> "$STATE"
    fi
    lpadmin -d PDF
    ;;
stop)
    [ -f "$STATE" ] || exit 0
    grep -q '^printer PDF' "$STATE" && lpadmin -x PDF || true
    PID=$(awk '$1=="cupsd"{print $2}' "$STATE")
    [ -n "$PID" ] && kill "$PID" || true
    rm -f "$STATE"
    ;;
*) echo "usage: $0 start|stop" >&2; exit 2 ;;
esac

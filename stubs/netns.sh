#!/usr/bin/env bash
# Runs the handheld program and the host PC's sync server stand-in (stubs/HostServer) on a network
# of their own, so that MainClass.Connect reaches the stand-in both ways a device does:
#   cradled (PowerExternal=1 in the device status file): by the name PPP_Peer;
#   not cradled: through the address dialog, whose first three parts come from this machine's
#   name (10.77.0.) and whose last part defaults to 100.
# Two network namespaces joined by a veth pair: mc-device (10.77.0.2, the program) and mc-host
# (10.77.0.100, the stand-in). mc-device's hosts file (/etc/netns/mc-device/hosts, which
# `ip netns exec` puts over /etc/hosts) names PPP_Peer and this machine. Everything is removed on exit.
#
# Usage, as root, after ./dev.sh build and dotnet build stubs/HostServer/HostServer.csproj:
#   stubs/netns.sh [command ...]
# The stand-in listens on port HOST_PORT (default 5000, the shipped HostPort setting) and sends
# each line of this script's standard input to the program as one packet; it prints each packet
# the program sends. Without a command the program itself runs (DISPLAY, default :97, must be an
# X server); with one, that command runs in mc-device instead, from the current directory.
set -euo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
dev=mc-device
host=mc-host
port=${HOST_PORT:-5000}
server=$root/stubs/HostServer/bin/Debug/net48/HostServer.exe
program=$root/003_MobileClientCF2/src/bin/Debug/net48
export DISPLAY=${DISPLAY:-:97}

[ -f "$server" ] || { echo "netns.sh: build the stand-in first: dotnet build stubs/HostServer/HostServer.csproj" >&2; exit 1; }
[ $# -gt 0 ] || [ -f "$program/MobileClientCF2.exe" ] || { echo "netns.sh: build the program first: ./dev.sh build" >&2; exit 1; }

server_pid=
program_pid=
cleanup() {
  for pid in $program_pid $server_pid; do kill "$pid" 2>/dev/null || true; done
  ip netns del $dev 2>/dev/null || true
  ip netns del $host 2>/dev/null || true
  rm -rf /etc/netns/$dev
}
cleanup
trap cleanup EXIT
trap 'exit 130' INT
trap 'exit 143' TERM

ip netns add $dev
ip netns add $host
ip link add mc-dev0 type veth peer name mc-host0
ip link set mc-dev0 netns $dev
ip link set mc-host0 netns $host
ip -n $dev addr add 10.77.0.2/24 dev mc-dev0
ip -n $host addr add 10.77.0.100/24 dev mc-host0
for ns in $dev $host; do ip -n $ns link set lo up; done
ip -n $dev link set mc-dev0 up
ip -n $host link set mc-host0 up
mkdir -p /etc/netns/$dev
printf '127.0.0.1 localhost\n10.77.0.100 PPP_Peer\n10.77.0.2 %s\n' "$(hostname)" > /etc/netns/$dev/hosts

ip netns exec $host mono "$server" "$port" 10.77.0.100 <&0 &
server_pid=$!
for _ in $(seq 50); do
  [ -n "$(ip netns exec $host ss -Hltn "sport = :$port")" ] && break
  sleep 0.2
done

if [ $# -eq 0 ]; then
  cd "$program"
  set -- mono MobileClientCF2.exe
fi
MONO_IOMAP=all ip netns exec $dev "$@" &
program_pid=$!
wait $program_pid

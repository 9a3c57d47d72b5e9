# Sourced by test.sh and start.sh: installs what is missing from Debian's packages (as root), builds
# everything, and starts Xvfb where there is no display.
need=()
command -v mono >/dev/null || need+=(mono-complete)
command -v cert-sync >/dev/null || need+=(ca-certificates-mono)
command -v Xvfb >/dev/null || need+=(xvfb)
command -v openssl >/dev/null || need+=(openssl)
if [ ${#need[@]} -gt 0 ]; then
  [ "$(id -u)" = 0 ] || { echo "missing: ${need[*]}; run as root to install them"; exit 1; }
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${need[@]}" >/dev/null || exit 1
fi
export DOTNET_NOLOGO=1 DOTNET_CLI_TELEMETRY_OPTOUT=1
dotnet build Mail2Disk.slnx -c Release -nologo -v q || exit 1
if [ -z "${DISPLAY:-}" ]; then
  Xvfb :97 -screen 0 1280x1024x24 >/dev/null 2>&1 &
  xvfb_pid=$!
  export DISPLAY=:97
  sleep 1
fi

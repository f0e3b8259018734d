# Sourced by test.sh and start.sh: what the program needs from stubs/ to run under Mono here.
stubs=$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)
# Paths with "\" and the registry stand-in (HKLM\SOFTWARE\Microsoft\.NETFramework).
export MONO_IOMAP=all MONO_REGISTRY_PATH="$stubs/registry"
if [ -z "${DISPLAY:-}" ]; then
  export DISPLAY=:99
  [ -e /tmp/.X11-unix/X99 ] || { Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 & sleep 2; }
fi
# The stand-in download site that Extdicision.ini names (127.0.0.1, port 80).
if ! (exec 3<>/dev/tcp/127.0.0.1/80) 2>/dev/null; then
  python3 -m http.server 80 --bind 127.0.0.1 --directory "$stubs/site" >/dev/null 2>&1 &
  sleep 1
fi

# test.sh と start.sh が読み込む共通設定: Mono の環境変数と Xvfb
export MONO_IOMAP=all LANG=ja_JP.UTF-8
ROOT="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
if [ -z "$DISPLAY" ] || ! xdpyinfo >/dev/null 2>&1 && ! [ -e "/tmp/.X11-unix/X${DISPLAY#:}" ]; then
  export DISPLAY=:77
  if ! [ -e /tmp/.X11-unix/X77 ]; then
    Xvfb :77 -screen 0 1280x1024x24 -nolisten tcp >/dev/null 2>&1 &
    for i in $(seq 50); do [ -e /tmp/.X11-unix/X77 ] && break; sleep 0.1; done
  fi
fi

# test.sh と start.sh が読み込む共通設定: Mono の環境変数と Xvfb
export MONO_IOMAP=all LANG=ja_JP.UTF-8
# ディスプレイ :n の X サーバーが動いているか（ロックファイルのプロセスが生きているか）
x_alive() { [ -e "/tmp/.X$1-lock" ] && kill -0 "$(tr -d ' ' < "/tmp/.X$1-lock")" 2>/dev/null; }
if [ -z "$DISPLAY" ] || ! x_alive "${DISPLAY#:}"; then
  export DISPLAY=:77
  if ! x_alive 77; then
    rm -f /tmp/.X77-lock /tmp/.X11-unix/X77
    Xvfb :77 -screen 0 1280x1024x24 -nolisten tcp >/dev/null 2>&1 &
    for i in $(seq 50); do [ -e /tmp/.X11-unix/X77 ] && break; sleep 0.1; done
  fi
fi

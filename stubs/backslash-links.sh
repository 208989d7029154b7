#!/bin/sh
# Under Mono, Image.FromFile hands libgdiplus the raw path "<exe folder>\Symbole\x.bmp", which
# names a file "<folder name>\Symbole\x.bmp" in the exe folder's parent. This links each such name
# to the real file, so the program's calls stay as they are.
set -e
out=$(cd "$1" && pwd); parent=$(dirname "$out"); base=$(basename "$out")
for f in "$out"/Symbole/*; do
  ln -sf "$f" "$parent/$base\\Symbole\\$(basename "$f")"
done

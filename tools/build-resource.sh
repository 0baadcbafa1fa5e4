#!/bin/bash
# Turns the page's readable markup text (src/ConsultDiagnosis.aspx.txt) into the Win32 string
# resource (name 101) that ReadStringResource loads, padding each section with spaces to its size.
# Usage: build-resource.sh TEXT OUT.res   (run by src/App.vbproj before CoreCompile)
set -euo pipefail
body=$(mktemp)
trap 'rm -f "$body"' EXIT
LC_ALL=C awk -v RS='\n' '
function flush(   pad, p, s) {
  if (size == "") return
  n = length(text); if (haspad) n--
  if (n > size) { printf "section at %d is %d bytes, over its size %d\n", offset, n, size > "/dev/stderr"; exit 1 }
  pad = ""; while (length(pad) < size - n) pad = pad pad " "
  pad = substr(pad, 1, size - n)
  p = index(text, "\001")
  if (p) s = substr(text, 1, p - 1) pad substr(text, p + 1); else s = text pad
  printf "%s", s
  next_offset = offset + size
}
/^@@ [0-9]+ [0-9]+$/ {
  flush()
  offset = $2 + 0; size = $3 + 0; text = ""; first = 1; haspad = 0
  if (offset != next_offset + 0) { printf "section at %d should start at %d\n", offset, next_offset > "/dev/stderr"; exit 1 }
  next
}
/^@@pad$/ { text = text (first ? "" : "\n") "\001"; haspad = 1; first = 1; after = 1; next }
{ if (after) { text = text $0; after = 0 } else text = text (first ? "" : "\n") $0; first = 0 }
END { flush() }
' "$1" > "$body"
size=$(stat -c %s "$body")
le32() { printf '\\x%02x\\x%02x\\x%02x\\x%02x' $(($1 & 255)) $(($1 >> 8 & 255)) $(($1 >> 16 & 255)) $(($1 >> 24 & 255)); }
{
  printf '\x00\x00\x00\x00\x20\x00\x00\x00\xff\xff\x00\x00\xff\xff\x00\x00'
  printf '\x00\x00\x00\x00\x00\x00\x00\x00\x00\x00\x00\x00\x00\x00\x00\x00'
  printf "$(le32 "$size")"
  printf '\x20\x00\x00\x00\xff\xff\xbb\x0e\xff\xff\x65\x00'
  printf '\x00\x00\x00\x00\x30\x10\x00\x00\x00\x00\x00\x00\x00\x00\x00\x00'
  cat "$body"
  head -c $(( (4 - size % 4) % 4 )) /dev/zero
} > "$2"

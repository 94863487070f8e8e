#!/bin/bash
# Test peer behind socat, not the device: an ENIGMA whose status word (field 0) is 1000 at 4000 rpm, whose memory
# reads as zeros and whose block echo gets bytes 8 to 15 wrong (FF).
while IFS= read -rN1 c; do
  case $c in
    s) read -rN2 x; printf 'S1000:0FA0,01F4,0200,0000,0320,01F4,0000,0000,0000,0000,0000,0000,0000\n' ;;
    r) read -rN7 x; printf 'R%s:%064d' "${x:3:4}" 0 ;;
    i) read -rN8 x; printf 'I%s:' "${x:3:4}" ;;
    b) read -rN40 x; printf 'B%s:%sFFFFFFFFFFFFFFFF%032d' "${x:3:4}" "${x:8:16}" 0 ;;
    w) read -rN7 x; printf 'W:' ;;
  esac
done

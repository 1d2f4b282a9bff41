#!/usr/bin/env bash
# Writes the .res file that the compiler embeds as the page's string resource block: an empty 32-byte
# entry, then one entry of type 0xEBB and id 101 (memory flags 0x30, language 0) holding the bytes of
# the text file, padded to a multiple of 4 bytes. Numbers are little-endian.
# Usage: BuildStringResource.sh TEXT_FILE RES_FILE
set -e
le32() { for shift in 0 8 16 24; do printf "\\x$(printf %02x $(($1 >> shift & 255)))"; done; }
size=$(wc -c < "$1")
{
  for n in 0 32 0xFFFF 0xFFFF 0 0 0 0; do le32 $n; done
  for n in "$size" 32 0x0EBBFFFF 0x0065FFFF 0 0x30 0 0; do le32 $n; done
  cat "$1"
  head -c $(((4 - size % 4) % 4)) /dev/zero
} > "$2"

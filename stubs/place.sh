#!/usr/bin/env bash
# Puts the user32.dll stand-in (stubs/user32) beside ListFolderContents.exe in the folder given:
# builds libuser32.so there and maps user32.dll to it in ListFolderContents.exe.config for Mono.
set -e
out=$(realpath "$1")
gcc -shared -fPIC -o "$out/libuser32.so" "$(dirname "$0")/user32/user32.c"
config="$out/ListFolderContents.exe.config"
grep -q 'dll="i:user32.dll"' "$config" ||
  sed -i "s|</configuration>|  <dllmap dll=\"i:user32.dll\" target=\"$out/libuser32.so\" os=\"!windows\"/>\n</configuration>|" "$config"

#!/bin/bash
# Compila el shim de kernel32 (inishim.c) y lo deja junto a cada DorriRex.dll compilado (bin/*/net48), donde
# Mono lo busca por el <dllmap> de DorriRex.dll.config.
set -e
cd "$(dirname "$0")"
gcc -shared -fPIC -O2 -Wall -o libinishim.so inishim.c
raiz=../..
find "$raiz" -path "$raiz/stubs/kernel32" -prune -o -name DorriRex.dll -path "*/bin/*" -print | while read -r dll; do
  cp -f libinishim.so "$(dirname "$dll")/"
done

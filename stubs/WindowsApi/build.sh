#!/bin/sh
# Stand-in for the Windows kernel32/user32 API (ini files, GetAsyncKeyState): builds libkernel32.so and
# libuser32.so with gcc into the folder given (by default this one). Usage: sh stubs/WindowsApi/build.sh <folder>
set -e
d=$(dirname "$0")
o=${1:-$d}
mkdir -p "$o"
gcc -shared -fPIC -O2 -Wall -o "$o/libkernel32.so" "$d/kernel32.c"
gcc -shared -fPIC -O2 -Wall -o "$o/libuser32.so" "$d/user32.c"
# Windows does not tell "log" from "Log", and the program writes its log folder under both names: beside the exe
# they are one folder.
if [ -n "${1:-}" ]; then mkdir -p "$o/log" && ln -sfn log "$o/Log"; fi

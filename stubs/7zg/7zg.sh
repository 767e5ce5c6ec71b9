#!/bin/sh
# Stand-in for the Windows 7-Zip program 7zg.exe that VerwaltungSupport calls as .\7zg.exe:
# hands the same command on to Debian's 7z (p7zip-full). Windows paths (backslashes, as the
# program writes them under MONO_IOMAP=all) are turned into Unix paths; -ssc is Windows-only.
# scripts/build.sh copies this file to bin/7zg.exe.
for a in "$@"; do
  shift
  case "$a" in
    -ssc) continue ;;
  esac
  set -- "$@" "$(printf '%s' "$a" | sed -e 's|\\|/|g' -e 's|^[A-Za-z]:/|/|')"
done
exec 7z "$@"

#!/bin/sh
# Stand-in for the Windows 7-Zip program 7zg.exe that VerwaltungSupport calls as .\7zg.exe:
# hands the same command on to Debian's 7z (p7zip-full). Windows paths (backslashes, as the
# program writes them under MONO_IOMAP=all) are turned into Unix paths; -ssc is Windows-only.
# Mono's Shell looks the file up through MONO_IOMAP (bin/7zg.exe) but starts the name as written,
# which on Linux is one file name with a backslash: scripts/build.sh installs both (a link for the second).
for a in "$@"; do
  shift
  case "$a" in
    -ssc) continue ;;
  esac
  set -- "$@" "$(printf '%s' "$a" | sed -e 's|\\|/|g' -e 's|^[A-Za-z]:/|/|')"
done
exec 7z "$@"

#!/bin/sh
# Stand-in for the Windows registry state that Fen_Princ reads at start, which Mono's registry lacks:
#   HKEY_CURRENT_USER\SOFTWARE\Microsoft\Protected Storage System Provider\<SID>   (the user's SID)
#   HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\GameUX\<SID>      (the registered games)
# Mono keeps a key as a folder named in lower case: HKEY_CURRENT_USER under ~/.mono/registry/CurrentUser,
# HKEY_LOCAL_MACHINE under $MONO_REGISTRY_PATH/LocalMachine (default /etc/mono/registry).
# The SID is the same on every run; mkdir -p leaves the games already registered untouched.
sid="s-1-5-21-1004336348-1177238915-682003330-1001"
mkdir -p "$HOME/.mono/registry/CurrentUser/software/microsoft/protected storage system provider/$sid" \
  "${MONO_REGISTRY_PATH:-/etc/mono/registry}/LocalMachine/software/microsoft/windows/currentversion/gameux/$sid"

#!/usr/bin/env bash
# Stand-in for the update service: serves a folder of releases over HTTP on this machine with
# Python's http.server. Each product has a folder holding one "<version>.msi" per release; the
# client (ElviNia.ClientActivation.UpdateUtility) reads the folder's listing and compares versions.
# Usage: serve.sh [releases-folder] [port]   (defaults: the releases folder beside this script, 8765)
here=$(cd "$(dirname "$0")" && pwd)
exec python3 -m http.server "${2:-8765}" --bind 127.0.0.1 --directory "${1:-$here/releases}"

#!/bin/sh
# Stand-in for a game: an idle process named $1 (gta_sa, gta-vc or GTAIV) that runs until it is killed.
dir=${TMPDIR:-/tmp}/game-stand-ins
mkdir -p "$dir" && { [ -e "$dir/$1" ] || cp /bin/sleep "$dir/$1"; } && exec "$dir/$1" infinity

#!/bin/sh
# Stand-in for a running AIM 6: a copy of sleep named aim6, so that a process called aim6
# runs (for an hour, or the seconds given) until it is ended; this script ends with it.
dir=$(mktemp -d)
cp "$(command -v sleep)" "$dir/aim6"
"$dir/aim6" "${1:-3600}"
rm -r "$dir"

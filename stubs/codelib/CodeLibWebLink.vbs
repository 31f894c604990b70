#!/bin/sh
# Stand-in for the link-library host's script: adds the /url: address to links.txt beside it.
for a in "$@"; do case $a in /url:*) echo "${a#/url:}" >> "$(dirname "$0")/links.txt";; esac; done

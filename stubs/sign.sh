#!/usr/bin/env bash
# Stand-in for the LED running-line sign on COM1 (a device): socat makes ./COM1 in the current
# directory as a pseudo-terminal and prints on standard output each frame the program sends.
exec socat -u pty,link=COM1,raw,echo=0 STDOUT

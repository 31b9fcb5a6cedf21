#!/bin/sh
# Stand-in for Windows Explorer, which the parts start to show a folder or a file in it
# (Process.Start("explorer" or "explorer.exe", "/select,<file>" or "<folder>")). This host has no
# Explorer: built into bin/Windows/ as explorer and explorer.exe, which the run environment puts on PATH
# (where Mono looks for a program named without a folder), it accepts the call and shows nothing.
exit 0

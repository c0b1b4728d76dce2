#!/bin/bash
# Starts the program on one end of a socat pair of pseudo-terminals (a link named COM21 in the
# folder it runs in) with the board stand-in on the other end. The board reads its inputs from
# this terminal: type 4, 8, 12 or 0 and Enter. Both end when the program's window closes.
set -e
cd "$(dirname "$0")/.."
dotnet build -v q src/WindowsApplication1.vbproj
dotnet build -v q stubs/Board/Board.vbproj
cd src/bin/Debug/net48
socat pty,raw,echo=0,link=COM21 pty,raw,echo=0,link=BOARD &
line=$!
while [ ! -e COM21 ] || [ ! -e BOARD ]; do sleep 0.1; done
mono ../../../../stubs/Board/bin/Debug/net48/Board.exe BOARD <&0 &
board=$!
mono WindowsApplication1.exe || true
kill $board $line 2>/dev/null || true

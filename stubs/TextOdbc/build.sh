#!/bin/sh
# Builds the stand-in for the Microsoft Text Driver (textodbc.c) and writes odbcinst.ini, which
# registers it under the name BulkUserUpload asks for. Start the site with ODBCSYSINI=<this folder>.
# Needs gcc and Debian's unixodbc-dev.
set -e
cd "$(dirname "$0")"
gcc -shared -fPIC -O2 -Wall -Wno-format-truncation -o libtextodbc.so textodbc.c
cat > odbcinst.ini <<INI
[Microsoft Text Driver (*.txt; *.csv)]
Description = CSV files as tables (stand-in for the Microsoft Text Driver)
Driver = $(pwd)/libtextodbc.so
INI

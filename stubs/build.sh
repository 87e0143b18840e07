#!/bin/sh
# Builds the stand-in for usarmupdf.dll (usarmupdf.c) and places it, with the dllmap in
# PagesInPdfs.exe.config, beside PagesInPdfs.exe for the program and for the tests.
set -e
cd "$(dirname "$0")"
gcc -shared -fPIC -o libusarmupdf.so usarmupdf.c $(pkg-config --static --cflags --libs mupdf) -lharfbuzz
for dir in ../src/bin/Debug/net48 ../tests/bin/Debug/net48; do
    mkdir -p $dir
    cp libusarmupdf.so PagesInPdfs.exe.config $dir/
done

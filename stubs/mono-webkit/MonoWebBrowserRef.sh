#!/bin/sh
# Builds $1/Mono.WebBrowser.dll, the copy of Mono's Mono.WebBrowser.dll that the engine is compiled against (see
# mono-webkit.vbproj): its public types only, same name, version and key, with CreateNewWindowEventHandler returning
# nothing, and without the collections' base interfaces (Mono's ilasm would write them in an order .NET's metadata
# reader refuses; the engine does not implement those collections). The program runs with Mono's own assembly.
set -e
monodis /usr/lib/mono/4.5/Mono.WebBrowser.dll |
awk '/^\.namespace /{blk=1; buf=""; keep=($2=="Mono.WebBrowser" || $2=="Mono.WebBrowser.DOM")}
     !blk && !seen {print}
     /^\.namespace /{seen=1}
     blk {buf=buf $0 "\n"}
     blk && /^}/ {blk=0; if (keep && buf !~ /beforefieldinit Manager/) printf "%s", buf}' |
sed -e '/class public auto ansi sealed CreateNewWindowEventHandler/,/end of class/ s/default bool Invoke (/default void Invoke (/' \
    -e 's/^\s*implements .*\[mscorlib\].*{$/  {/' > "$1/Mono.WebBrowser.il"
ilasm /dll /quiet "/output:$1/Mono.WebBrowser.dll" "$1/Mono.WebBrowser.il"

#!/bin/bash
# Builds the plug-in with its stand-ins and puts BelreLia.dll and its data files into the bundle
# folder where the host loads it and Bom.WinFolder looks (Mono's CommonApplicationData is /usr/share).
cd "$(dirname "$0")/.." || exit 1
build=$(dotnet build -nologo -v q src/App.vbproj) || { echo "$build" >&2; exit 1; }
bundle=/usr/share/Autodesk/ApplicationPlugins/Quaretix3DPipingInstaller.bundle/Contents
mkdir -p "$bundle" || exit 1
cd src/bin/Debug/net48 && cp BelreLia.dll *.ini Quaretix.arg QUARETIX.cui "$bundle/"

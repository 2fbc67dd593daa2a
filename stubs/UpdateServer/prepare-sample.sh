#!/usr/bin/env bash
# Prepares a sample for 006's updater against the stand-in update server (stubs/UpdateServer):
#   OUT/install  the installed product: the updater's build and prog-studio.exe (stubs/UpdateSetup
#                built as version 6.1.0.0)
#   OUT/served   what the server serves: setup/setup.exe (stubs/UpdateSetup built as VERSION) and
#                info/test.xml, the info XML naming VERSION, its size and its SHA1 (or CHECKSUM)
# Usage: prepare-sample.sh OUT [VERSION [CHECKSUM]]   (VERSION defaults to 6.2.0.0; port 8765)
#        prepare-sample.sh OUT VERSION [CHECKSUM] --xml   rewrites only OUT/served/info/test.xml
set -euo pipefail
root=$(cd "$(dirname "$0")/../.." && pwd)
out=$1; version=${2:-6.2.0.0}; checksum=${3:-}
setup=$out/served/setup/setup.exe
if [ "${4:-}" != "--xml" ]; then
    rm -rf "$out/install" "$out/served"
    mkdir -p "$out/install" "$out/served/info" "$out/served/setup"
    (cd "$root/stubs/UpdateSetup" && dotnet build -nologo -v q -p:Version=6.1.0.0 >/dev/null &&
        cp bin/Debug/net48/UpdateSetup.exe "$out/install/prog-studio.exe" &&
        dotnet build -nologo -v q -p:Version="$version" >/dev/null && cp bin/Debug/net48/UpdateSetup.exe "$setup")
    (cd "$root/006_BridalioUpdater/src" && dotnet build -nologo -v q >/dev/null && cp bin/Debug/net48/* "$out/install/")
fi
IFS=. read -r major minor revision private <<< "$version"
[ -n "$checksum" ] || checksum=$(sha1sum "$setup" | cut -d' ' -f1)
# The updater's server test wants exactly this declaration first and the closing tag last.
printf '%s' "<?xml version=\"1.0\" encoding=\"utf-8\"?>
<ArrayOfOnlineAppInfo>
  <OnlineAppInfo>
    <ProductName>Sample Product</ProductName>
    <DisplayVersion>$version</DisplayVersion>
    <VersionMajorPart>$major</VersionMajorPart>
    <VersionMinorPart>$minor</VersionMinorPart>
    <VersionRevisionPart>$revision</VersionRevisionPart>
    <VersionPrivatePart>$private</VersionPrivatePart>
    <MinimumMajorVersion>6</MinimumMajorVersion>
    <MinimumMinorVersion>0</MinimumMinorVersion>
    <SetupUrl>http://127.0.0.1:8765/setup/setup.exe</SetupUrl>
    <FileSize>$(stat -c %s "$setup")</FileSize>
    <Checksum>$checksum</Checksum>
    <ChangelogUrl>http://127.0.0.1:8765/changelog.pdf</ChangelogUrl>
    <DescriptionDE>Version $version</DescriptionDE>
    <DescriptionEN>Version $version</DescriptionEN>
  </OnlineAppInfo>
</ArrayOfOnlineAppInfo>" > "$out/served/info/test.xml"

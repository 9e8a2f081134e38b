#!/usr/bin/env bash
# Install step of the stand-in for the Windows fonts that the forms name (ＭＳ Ｐゴシック, MS UI Gothic,
# ＭＳ ゴシック): installs Debian's IPA Gothic fonts (and fontconfig's tools) where missing, and the
# fontconfig alias of those names to them (windows-fonts.conf, as /etc/fonts/local.conf). Run as root.
set -e
here="$(cd "$(dirname "$0")" && pwd)"
need=()
for p in fonts-ipafont-gothic fontconfig; do
  dpkg -s "$p" >/dev/null 2>&1 || need+=("$p")
done
if [ ${#need[@]} -gt 0 ]; then
  apt-get update
  DEBIAN_FRONTEND=noninteractive apt-get install -y "${need[@]}"
fi
cp "$here/windows-fonts.conf" /etc/fonts/local.conf
fc-cache -f >/dev/null

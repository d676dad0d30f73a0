#!/bin/bash
# Rebuilds the placeholder content in src/My/Resources (the XNB files that Resources.resx embeds).
# Needs: dotnet (restores the dotnet-mgcb tool from dotnet-tools.json), ImageMagick, fonts-liberation.
# Fonts: Liberation faces stand in for the named ones. Art: blank (transparent) textures big enough
# for every source rectangle the code draws from them, white where the code uses them as a tinted
# fill; fonts1 gets Liberation Mono glyphs in the cells LanguageGen.DrawLang reads. Sounds: silence.
set -e
cd "$(dirname "$0")"
OUT=../My/Resources
TMP=$(mktemp -d)
LIB=/usr/share/fonts/truetype/liberation
dotnet tool restore >/dev/null

# --- fonts: name face size style
while read -r name face size style; do
  cat > "$TMP/$name.spritefont" <<EOF
<?xml version="1.0" encoding="utf-8"?>
<XnaContent xmlns:Graphics="Microsoft.Xna.Framework.Content.Pipeline.Graphics">
  <Asset Type="Graphics:FontDescription">
    <FontName>$LIB/$face.ttf</FontName><Size>$size</Size><Spacing>0</Spacing>
    <UseKerning>true</UseKerning><Style>$style</Style><DefaultCharacter>?</DefaultCharacter>
    <CharacterRegions>
      <CharacterRegion><Start>&#32;</Start><End>&#126;</End></CharacterRegion>
      <CharacterRegion><Start>&#160;</Start><End>&#255;</End></CharacterRegion>
    </CharacterRegions>
  </Asset>
</XnaContent>
EOF
done <<'FONTS'
Arial_8 LiberationSans-Regular 8 Regular
Arial_14 LiberationSans-Regular 14 Regular
Arial_14_B LiberationSans-Bold 14 Bold
Arial_16 LiberationSans-Regular 16 Regular
Arial_16_B LiberationSans-Bold 16 Bold
OCRAEXT8 LiberationMono-Regular 8 Regular
OCRAEXT16 LiberationMono-Regular 16 Regular
BOLD_OCRAEXT16 LiberationMono-Bold 16 Bold
Quartz LiberationMono-Regular 20 Regular
TNR LiberationSerif-Regular 16 Regular
Georgia_16 LiberationSerif-Regular 16 Regular
Motorwerk_16 LiberationSans-Bold 16 Bold
Motorwerk_32 LiberationSans-Bold 32 Bold
PxFont1 LiberationMono-Regular 8 Regular
Symbol_16 LiberationSans-Regular 16 Regular
FONTS

# --- textures: name width height [white pixel rectangles x,y,w,h ...]
blank() { local n=$1 w=$2 h=$3; shift 3; local d=()
  for r in "$@"; do IFS=, read -r x y rw rh <<<"$r"; d+=(-draw "rectangle $x,$y,$((x+rw-1)),$((y+rh-1))"); done
  convert -size "${w}x$h" xc:none -fill white "${d[@]}" "PNG32:$TMP/$n.png"; }
blank menuscreen1 927 422 0,0,927,422          # Textures.Null: drawn whole or by (0,0,1,1) as a tinted fill
blank planets_sprites 2048 1254 183,1,1,5 142,398,1,1   # Textures.SS: the bar and water fills
blank planets_sprites21 2048 1254
blank CustShips1 1984 228
blank snow2 1440 1440
blank rain2 64 64
blank NewEGlogoEN_WHT1 400 100
blank supernova_prototype1 64 32
blank Quasar1 64 32
blank GasCloud1 64 32
blank ModSheet01 1024 1024
blank ModSheet11 1024 1024
blank ModSheet21 1024 1024
blank Title_Screens1 593 107
blank Bitwit 64 64
# fonts1 (Textures.TRANSLATE): each character that DrawLang names, in the cell it reads, raised
# by the amount DrawLang lowers it
d=()
while IFS=$'\t' read -r ch x y drop; do
  case $ch in '\') ch='\\' ;; %) ch=%% ;; @) ch='\@' ;; esac
  d+=(-annotate "+$((x+1))+$((y+10-drop))" "$ch")
done < <(perl -CSD -ne 'print "$1\t$3\t$4\t".($2||0)."\n" if /Case "(.)" : .*TRANSLATE, New Rectangle\(Hort(?: - \d)?, \(Vert \* 1\d(?: \+ (\d))?\), 9, 13\), New Rectangle\((\d+), (\d+), 9, 13\), c\)\r?$/' \
  ../Stellaxy2/LanguageGen.vb | awk -F'\t' '!seen[$2 FS $3]++')
convert -size 214x214 xc:none -font "$LIB/LiberationMono-Regular.ttf" -pointsize 12 -fill white "${d[@]}" "PNG32:$TMP/fonts1.png"

args=()
for f in "$TMP"/*.spritefont; do args+=(/importer:FontDescriptionImporter /processor:FontDescriptionProcessor "/build:$f"); done
for f in "$TMP"/*.png; do args+=(/importer:TextureImporter /processor:TextureProcessor /processorParam:ColorKeyEnabled=False "/build:$f"); done
dotnet mgcb /platform:DesktopGL /compress "/outputDir:$OUT" "/intermediateDir:$TMP/obj" "/workingDir:$TMP" "${args[@]}"

# --- Silence.xnb: a SoundEffect of 0.1 s silent 16-bit mono PCM at 22050 Hz (every sound and
# tune), Silence.wav: the same as a WAV file (the stream resources)
le() { local v=$1 n=$2 i; for ((i = 0; i < n; i++)); do printf "\\x$(printf %02x $(((v >> (8 * i)) & 255)))"; done; }
fmt() { le 1 2; le 1 2; le 22050 4; le 44100 4; le 2 2; le 16 2; }
reader=Microsoft.Xna.Framework.Content.SoundEffectReader
body() { printf '\x01'; printf "\\x$(printf %02x ${#reader})%s" "$reader"; le 0 4; printf '\x00\x01'
  le 18 4; fmt; le 0 2; le 4410 4; head -c 4410 /dev/zero; le 0 4; le 2205 4; le 100 4; }
{ printf 'XNBd\x05\x00'; le $(($(body | wc -c) + 10)) 4; body; } > "$OUT/Silence.xnb"
{ printf RIFF; le 4446 4; printf 'WAVEfmt '; le 16 4; fmt; printf data; le 4410 4; head -c 4410 /dev/zero; } > "$OUT/Silence.wav"
rm -rf "$TMP"

#!/usr/bin/env bash
# Recipe of the test GRIB files in this folder (Debian: apt-get install -y libeccodes-tools).
# wind.grb2 / wind.grb: 10 m U and V, GRIB2 and GRIB1, on a 5 x 4 grid of 1 degree, lat 50..47,
#   lon 355..359 (GRIB1: -5..-1), run 2024-06-01 00Z, steps 0 and 3 h. Step 0: U = 1..20,
#   V = -1..-20 (row by row from the north-west); step 3: U = 2, V = 0 everywhere.
# bitmap.grb2 / bitmap.grb: the step-0 U field with point 8 missing (a bitmap).
# seam.grb2: the step-0 U field of wind.grb2 on lon 178..182, across the 180th meridian.
# jpeg.grb2: the step-0 U field of wind.grb2 packed with JPEG 2000 (template 5.40) in 12 bits.
# complex.grb2: see complex.c (needs gcc and libg2c-dev).
set -e
cd "$(dirname "$0")"
S=/usr/share/eccodes/samples
ramp=$(seq -s, 1 20); neg=$(seq -s, -1 -1 -20)
twos=$(printf '2,%.0s' $(seq 19))2; zeros=$(printf '0,%.0s' $(seq 19))0
common='set dataDate = 20240601; set dataTime = 0; set Ni = 5; set Nj = 4;
set latitudeOfFirstGridPointInDegrees = 50; set latitudeOfLastGridPointInDegrees = 47;
set iDirectionIncrementInDegrees = 1; set jDirectionIncrementInDegrees = 1;'
rm -f wind.grb2 wind.grb bitmap.grb2 bitmap.grb complex.grb2 jpeg.grb2 seam.grb2
grib_filter - $S/regular_ll_sfc_grib2.tmpl <<F
$common set centre = "kwbc"; set typeOfLevel = "heightAboveGround"; set level = 10;
set longitudeOfFirstGridPointInDegrees = 355; set longitudeOfLastGridPointInDegrees = 359;
set stepUnits = "h"; set step = 0; set discipline = 0; set parameterCategory = 2;
set parameterNumber = 2; set values = {$ramp}; write "wind.grb2";
set parameterNumber = 3; set values = {$neg}; write "wind.grb2";
set step = 3; set parameterNumber = 2; set values = {$twos}; write "wind.grb2";
set parameterNumber = 3; set values = {$zeros}; write "wind.grb2";
F
grib_filter - $S/regular_ll_sfc_grib1.tmpl <<F
$common set centre = 7; set table2Version = 2; set indicatorOfTypeOfLevel = 105; set level = 10;
set longitudeOfFirstGridPointInDegrees = -5; set longitudeOfLastGridPointInDegrees = -1;
set indicatorOfUnitOfTimeRange = 1; set timeRangeIndicator = 0; set P1 = 0;
set indicatorOfParameter = 33; set values = {$ramp}; write "wind.grb";
set indicatorOfParameter = 34; set values = {$neg}; write "wind.grb";
set P1 = 3; set indicatorOfParameter = 33; set values = {$twos}; write "wind.grb";
set indicatorOfParameter = 34; set values = {$zeros}; write "wind.grb";
F
for f in wind.grb2 wind.grb; do
  grib_filter - $f <<F
if (count == 1) { set bitmapPresent = 1; set missingValue = 9999;
  set values = {1,2,3,4,5,6,7,9999,9,10,11,12,13,14,15,16,17,18,19,20}; write "bitmap.ed[edition]"; }
F
done
mv bitmap.ed2 bitmap.grb2; mv bitmap.ed1 bitmap.grb
grib_filter - wind.grb2 <<F
if (count == 1) { set longitudeOfFirstGridPointInDegrees = 178; set longitudeOfLastGridPointInDegrees = 182; write "seam.grb2"; }
F
grib_copy -w count=1 wind.grb2 u0.grb2
grib_set -r -s packingType=grid_jpeg,decimalScaleFactor=2,bitsPerValue=12 u0.grb2 jpeg.grb2
rm u0.grb2
# complex.grb2 (complex packing, spatial differencing, shared bitmaps) comes from complex.c.
gcc complex.c -lg2c -lm -o /tmp/complex_grb2_writer && /tmp/complex_grb2_writer

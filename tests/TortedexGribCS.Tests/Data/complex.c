/* Writes complex.grb2 with Debian's NCEP g2c library (apt-get install -y libg2c-dev):
 *   gcc complex.c -lg2c -lm -o /tmp/complex_grb2_writer && /tmp/complex_grb2_writer
 * One GRIB2 message, a 30 x 20 grid, 1 degree of longitude by 0.5 of latitude (lat 60..50.5, lon 330..359), run 2024-06-01 00Z,
 * 10 m U at +6 h, with five fields of f(i, j) = 10 sin(i / 4) + 5 cos(j / 3) + ((7 i + 13 j) mod 10) / 4
 * (i = column from the west, j = row from the north), decimal scale 2:
 *   1: complex packing (5.2)      2: spatial differencing of order 2 (5.3)
 *   3: order 1 with missing-value management 1, points (i + j) mod 37 == 0 missing (5.3)
 *   4: simple packing (5.0) with a bitmap, points (i + 2 j) mod 11 == 0 missing
 *   5: simple packing with bitmap indicator 254 (the bitmap of field 4 again) */
#include <grib2.h>
#include <math.h>
#include <stdio.h>
#include <string.h>

#define NI 30
#define NJ 20
#define N (NI * NJ)

int main(void)
{
    static unsigned char msg[65536];
    float fld[N], part[N];
    g2int bmap[N];
    g2int sec0[2] = {0, 2};
    g2int sec1[13] = {7, 0, 2, 1, 1, 2024, 6, 1, 0, 0, 0, 0, 1};
    g2int gds[5] = {0, N, 0, 0, 0};
    g2int gdt[19] = {6, 0, 0, 0, 0, 0, 0, NI, NJ, 0, 0, 60000000, 330000000, 48, 50500000, 359000000, 1000000, 500000, 0};
    g2int pdt[15] = {2, 2, 2, 0, 96, 0, 0, 1, 6, 103, 0, 10, 255, 0, 0};
    g2int drt2[16] = {0, 0, 2, 0, 0, 1, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0};
    g2int drt3[18] = {0, 0, 2, 0, 0, 1, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 2, 0};
    g2int drt0[5] = {0, 0, 2, 0, 0};
    float missing = 9999;
    int32_t bits;
    int i, j, n = 0;
    FILE *f;

    for (j = 0; j < NJ; j++)
        for (i = 0; i < NI; i++)
            fld[j * NI + i] = 10 * sin(i / 4.0) + 5 * cos(j / 3.0) + ((7 * i + 13 * j) % 10) / 4.0;

    g2_create(msg, sec0, sec1);
    g2_addgrid(msg, gds, gdt, NULL, 0);
    g2_addfield(msg, 0, pdt, NULL, 0, 2, drt2, fld, N, 255, NULL);
    g2_addfield(msg, 0, pdt, NULL, 0, 3, drt3, fld, N, 255, NULL);

    memcpy(&bits, &missing, 4);
    drt3[6] = 1; drt3[7] = bits; drt3[16] = 1;
    for (i = 0; i < N; i++)
        part[i] = ((i % NI + i / NI) % 37 == 0) ? missing : fld[i];
    g2_addfield(msg, 0, pdt, NULL, 0, 3, drt3, part, N, 255, NULL);

    for (i = 0; i < N; i++)
        if ((bmap[i] = ((i % NI + 2 * (i / NI)) % 11 != 0)))
            part[n++] = fld[i];
    g2_addfield(msg, 0, pdt, NULL, 0, 0, drt0, fld, N, 0, bmap);
    g2_addfield(msg, 0, pdt, NULL, 0, 0, drt0, fld, N, 254, bmap);

    n = g2_gribend(msg);
    if (n <= 0) { fprintf(stderr, "g2c error %d\n", n); return 1; }
    f = fopen("complex.grb2", "wb");
    fwrite(msg, 1, n, f);
    fclose(f);
    return 0;
}

/*
 * Stand-in for GetDeviceCaps of Windows' gdi32.dll, which Mono has no equivalent of. It answers
 * the indexes that fmPreview2's GetPrtMargin asks for as one printer: A4 portrait (210 x 297 mm)
 * at 600 dpi with no unprintable margin. The device context is not read. Built by
 * 004_jalleFen/src/jalleFen.vbproj as libgdi32.so; jalleFen.dll.config maps gdi32.dll to it.
 */
#define DPI 600
#define MM_TO_DOTS(mm) ((int)((mm) * DPI / 25.4 + 0.5))

int GetDeviceCaps(void *hdc, int index)
{
    (void)hdc;
    switch (index) {
    case 4:   /* HORZSIZE: printable width, mm */
        return 210;
    case 6:   /* VERTSIZE: printable height, mm */
        return 297;
    case 8:   /* HORZRES: printable width, dots */
    case 110: /* PHYSICALWIDTH: paper width, dots */
        return MM_TO_DOTS(210);
    case 10:  /* VERTRES: printable height, dots */
    case 111: /* PHYSICALHEIGHT: paper height, dots */
        return MM_TO_DOTS(297);
    default:  /* PHYSICALOFFSETX/Y (112, 113): no margin; anything else is not answered */
        return 0;
    }
}

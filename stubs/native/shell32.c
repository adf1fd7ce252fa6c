/* Stand-in for shell32.dll's ExtractIconEx on Linux (Mono loads libshell32.so beside the exe for
   DllImport "shell32.dll"). Icons that ExtractIconEx reads are Windows icon resources inside
   .exe/.dll/.ico files; Linux programs carry none, so this extracts none: no handles, count 0,
   which is what Windows answers for a file without icons. TimeSnapper then shows no icon. */
#include <stddef.h>

unsigned int ExtractIconEx(const char *file, int index, void **large, void **small, unsigned int count)
{
    (void)file; (void)index; (void)count;
    if (large) *large = NULL;
    if (small) *small = NULL;
    return 0;
}

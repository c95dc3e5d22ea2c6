/* Stand-in for the Windows winmm.dll PlaySoundA: there is no sound here; it plays nothing and
 * reports success. Built as libwinmm.so. */
int PlaySoundA(const char *sound, int module, int flags) { return 1; }

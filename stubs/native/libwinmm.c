/*
 * Stand-in for PlaySoundA of the Windows winmm.dll, for programs run under Mono on Linux
 * (Mono finds libwinmm.so beside the .exe for "winmm.dll"). There is no sound device here:
 * it plays nothing and answers TRUE, as PlaySound does when the sound was started.
 */
int PlaySoundA(const void *sound, void *module, unsigned int flags)
{
    (void)sound; (void)module; (void)flags;
    return 1;
}

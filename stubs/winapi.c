/* Stand-in for the Windows DLLs that the program declares (winmm.dll: the MIDI output device;
 * user32: GetInputState; Kernel32: Sleep). Mono maps them here through src/App.config.
 * The MIDI output makes no sound: each call succeeds, and only midiOutOpen hands anything back.
 * Visual Basic's Long is 64 bits, its Integer 32. */
#include <unistd.h>

/* Hands out handle 1 for the one device. */
long long midiOutOpen(long long *lphMidiOut, long long uDeviceID, long long dwCallback,
                      long long dwInstance, long long dwFlags) { *lphMidiOut = 1; return 0; }
long long midiOutClose(long long hMidiOut) { return 0; }
long long midiOutShortMsg(long long hMidiOut, long long dwMsg) { return 0; }

/* No keyboard or mouse input is ever waiting. */
int GetInputState(void) { return 0; }

void Sleep(long long dwMilliseconds) { usleep((useconds_t)(dwMilliseconds * 1000)); }

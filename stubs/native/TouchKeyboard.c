/* Stand-in for the POS's on-screen keyboard, TouchKeyboard.exe (not part of the suite). Started
 * as "TouchKeyboard.exe x y" by the data layer's TochKeyboard, it stays running, as the keyboard
 * window would, until its process is ended. A native program, so that its process name is its own.
 */
#include <unistd.h>

int main(void) {
    for (;;) pause();
}

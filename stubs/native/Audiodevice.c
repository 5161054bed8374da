/*
 * Stand-in for Audiodevice.dll, the native library beside MLauncher2.exe that lists the PC's
 * audio output devices and switches the default one. Why: the real library drives Windows audio
 * devices, which do not exist here. Built as the file "Audiodevice.dll" (a Linux shared object),
 * the name that the launcher declares and that the updater copies beside the launcher.
 *
 * State: one plain text file, $AUDIODEVICE_STATE (default $HOME/audiodevice.txt), one device name
 * per line, the default device's line starting with '*'. Every call reads the file, and every
 * change writes it back, so another process (a test) can set up the devices and read the default.
 * A missing or empty file is created with two devices: "*Speakers (TV)" and "Headphones (PC)".
 * Names are UTF-8 (StringBuilder with CharSet.Auto arrives as UTF-8 under Mono on Linux) and are
 * cut to NAME_LEN - 1 bytes, since the callers' buffers hold 200 characters.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define MAX_DEV 32
#define NAME_LEN 200

static char names[MAX_DEV][NAME_LEN];
static int count, current;

static const char *state_path(char *buf, size_t size)
{
    const char *p = getenv("AUDIODEVICE_STATE");
    if (p && *p) return p;
    p = getenv("HOME");
    snprintf(buf, size, "%s/audiodevice.txt", p ? p : ".");
    return buf;
}

static void save(void)
{
    char buf[4096], tmp[4200];
    const char *path = state_path(buf, sizeof buf);
    snprintf(tmp, sizeof tmp, "%s.tmp", path);
    FILE *f = fopen(tmp, "w");
    if (!f) return;
    for (int i = 0; i < count; i++)
        fprintf(f, "%s%s\n", i == current ? "*" : "", names[i]);
    fclose(f);
    rename(tmp, path);
}

static void load(void)
{
    char buf[4096], line[1024];
    FILE *f = fopen(state_path(buf, sizeof buf), "r");
    count = current = 0;
    while (f && count < MAX_DEV && fgets(line, sizeof line, f)) {
        char *s = line;
        size_t n = strcspn(s, "\r\n");
        s[n] = 0;
        if (*s == '*') { current = count; s++; n--; }
        if (n >= NAME_LEN) { /* cut on a UTF-8 character boundary */
            n = NAME_LEN - 1;
            while (n > 0 && ((unsigned char)s[n] & 0xC0) == 0x80) n--;
            s[n] = 0;
        }
        if (*s) strcpy(names[count++], s);
    }
    if (f) fclose(f);
    if (current >= count) current = 0;
    if (count == 0) {
        strcpy(names[0], "Speakers (TV)");
        strcpy(names[1], "Headphones (PC)");
        count = 2;
        save();
    }
}

int GetNumberOfAudioDeviceEx(void)
{
    load();
    return count;
}

/* Fills name with device i (0-based); returns its length in bytes, 0 when there is no such device. */
int GetAudioDeviceNameEx(int i, char *name)
{
    load();
    if (i < 0 || i >= count) return 0;
    strcpy(name, names[i]);
    return (int)strlen(name);
}

/* Makes the named device the default; returns 1, or 0 when no device has that name. */
int SetDefaultAudioByNameEx(const char *name)
{
    load();
    for (int i = 0; i < count; i++)
        if (strcmp(names[i], name) == 0) { current = i; save(); return 1; }
    return 0;
}

/* Fills name with the default device; returns its length in bytes. */
int GetDefaultAudioByNameEx(char *name)
{
    load();
    strcpy(name, names[current]);
    return (int)strlen(name);
}

/* Moves the default to the next device (after the last, the first); returns its index. */
int RollingDefaultAudio(void)
{
    load();
    current = (current + 1) % count;
    save();
    return current;
}

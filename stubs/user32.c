/*
 * Stand-in for the Windows user32 calls that CursorAssist makes (RegisterHotKey,
 * UnregisterHotKey, SetWindowsHookEx, UnhookWindowsHookEx, CallNextHookEx, SendInput,
 * GetMessageExtraInfo). Windows' user32.dll can't be had here; the build compiles this file
 * into the program's folder as libuser32.so, which Mono loads for "user32".
 *
 * It keeps hotkey registrations as Windows does (an id or a key combination already
 * registered fails), keeps the installed hook procedure and prints one line a call on
 * standard error. Where CURSORASSIST_KEY_PIPE names a pipe, a thread reads lines
 * "<vk> down" or "<vk> up" from it and hands each to the installed hook as a key event.
 */
#include <pthread.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

typedef intptr_t (*HOOKPROC)(int code, intptr_t wParam, intptr_t lParam);

typedef struct { int32_t dx, dy; uint32_t mouseData, dwFlags, time; uintptr_t dwExtraInfo; } MOUSEINPUT;
typedef struct { uint32_t type; union { MOUSEINPUT mi; } u; } INPUT;
typedef struct { uint32_t vkCode, scanCode, flags, time; uintptr_t dwExtraInfo; } KBDLLHOOKSTRUCT;

#define MAX_HOTKEYS 64
static struct { intptr_t hwnd; int id, modifiers, vk; } hotkeys[MAX_HOTKEYS];
static int hotkey_count;
static HOOKPROC hook;
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static pthread_t reader;
static int reader_started;

int RegisterHotKey(intptr_t hwnd, int id, int modifiers, int vk)
{
    int ok = hotkey_count < MAX_HOTKEYS;
    pthread_mutex_lock(&lock);
    for (int i = 0; i < hotkey_count; i++)
        if ((hotkeys[i].hwnd == hwnd && hotkeys[i].id == id) || (hotkeys[i].modifiers == modifiers && hotkeys[i].vk == vk))
            ok = 0;
    if (ok) {
        hotkeys[hotkey_count].hwnd = hwnd;
        hotkeys[hotkey_count].id = id;
        hotkeys[hotkey_count].modifiers = modifiers;
        hotkeys[hotkey_count++].vk = vk;
    }
    pthread_mutex_unlock(&lock);
    fprintf(stderr, "user32: RegisterHotKey id=%d modifiers=%d%s%s%s vk=%d -> %d\n", id, modifiers,
            modifiers & 1 ? " Alt" : "", modifiers & 2 ? " Ctrl" : "", modifiers & 4 ? " Shift" : "", vk, ok);
    return ok;
}

int UnregisterHotKey(intptr_t hwnd, int id)
{
    int ok = 0;
    pthread_mutex_lock(&lock);
    for (int i = 0; i < hotkey_count; i++)
        if (hotkeys[i].hwnd == hwnd && hotkeys[i].id == id) {
            hotkeys[i] = hotkeys[--hotkey_count];
            ok = 1;
            break;
        }
    pthread_mutex_unlock(&lock);
    fprintf(stderr, "user32: UnregisterHotKey id=%d -> %d\n", id, ok);
    return ok;
}

static void *read_key_pipe(void *path)
{
    char line[64];
    for (;;) {
        FILE *pipe = fopen((const char *)path, "r");
        if (!pipe)
            return NULL;
        while (fgets(line, sizeof line, pipe)) {
            KBDLLHOOKSTRUCT key = {0};
            char state[8] = "";
            if (sscanf(line, "%u %7s", &key.vkCode, state) != 2)
                continue;
            pthread_mutex_lock(&lock);
            HOOKPROC proc = hook;
            pthread_mutex_unlock(&lock);
            fprintf(stderr, "user32: key vk=%u %s%s\n", key.vkCode, state, proc ? "" : " (no hook)");
            if (proc)
                proc(0, strcmp(state, "down") == 0 ? 0x100 : 0x101, (intptr_t)&key);
        }
        fclose(pipe);
    }
}

intptr_t SetWindowsHookEx(int idHook, HOOKPROC proc, intptr_t hMod, int threadId)
{
    const char *path = getenv("CURSORASSIST_KEY_PIPE");
    pthread_mutex_lock(&lock);
    hook = proc;
    if (path && *path && !reader_started)
        reader_started = pthread_create(&reader, NULL, read_key_pipe, strdup(path)) == 0;
    pthread_mutex_unlock(&lock);
    fprintf(stderr, "user32: SetWindowsHookEx idHook=%d\n", idHook);
    return 1;
}

int UnhookWindowsHookEx(intptr_t hhk)
{
    pthread_mutex_lock(&lock);
    hook = NULL;
    pthread_mutex_unlock(&lock);
    fprintf(stderr, "user32: UnhookWindowsHookEx\n");
    return 1;
}

intptr_t CallNextHookEx(intptr_t hhk, int code, intptr_t wParam, intptr_t lParam)
{
    return 0;
}

unsigned int SendInput(unsigned int count, INPUT *inputs, int size)
{
    for (unsigned int i = 0; i < count; i++)
        fprintf(stderr, "user32: SendInput type=%u flags=%u size=%d\n", inputs[i].type, inputs[i].u.mi.dwFlags, size);
    return size == (int)sizeof(INPUT) ? count : 0;
}

intptr_t GetMessageExtraInfo(void)
{
    return 0;
}

/* Stand-in for RenriRexSound.dll, the native sound-level library that Vistadll.vb declares.
 * Built into libRenriRexSound.so beside the program. It holds one open sound card: each Set
 * keeps its value and the matching Get returns it. Every call reports no error (0). */

static int master_volume = 80, master_mute, line_playback = 50, line_playback_mute;
static int mic_playback = 50, mic_playback_mute, mic_boost, no_monitor;
static int mic_record_volume = 50, line_record_volume = 50;
static double bass, mid_range, treble;

int OpenSoundCard(const char *guid, const char *mic_guid, const char *line_guid) { return 0; }
int CloseSoundCard(void) { return 0; }

#define INT_CONTROL(name, value) \
    int Set##name(int v, int *error) { value = v; *error = 0; return 0; } \
    int Get##name(int *error) { *error = 0; return value; }
#define DOUBLE_CONTROL(name, value) \
    int Set##name(double v, int *error) { value = v; *error = 0; return 0; } \
    int Get##name(double *v, int *error) { *v = value; *error = 0; return 0; }

INT_CONTROL(MasterVolume, master_volume)
INT_CONTROL(MasterMute, master_mute)
INT_CONTROL(LinePlayBack, line_playback)
INT_CONTROL(LinePlayBackMute, line_playback_mute)
INT_CONTROL(MicPlayBack, mic_playback)
INT_CONTROL(MicPlayBackMute, mic_playback_mute)
INT_CONTROL(MicBoost, mic_boost)
INT_CONTROL(NoMonitor, no_monitor)
INT_CONTROL(MicRecordVolume, mic_record_volume)
INT_CONTROL(LineRecordVolume, line_record_volume)
DOUBLE_CONTROL(Bass, bass)
DOUBLE_CONTROL(MidRange, mid_range)
DOUBLE_CONTROL(Treble, treble)

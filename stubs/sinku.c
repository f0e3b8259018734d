/*
 * Stand-in for the Windows library Sinku, which Sinkuu_call calls. It reads a movie's facts
 * through FFmpeg's libavformat and fills FILE_INFO, laid out as Sinkuu_call.FILE_INFO.
 * The path arrives in fName as code page 932 bytes and may hold "\" separators.
 */
#include <iconv.h>
#include <stdio.h>
#include <string.h>
#include <sys/stat.h>
#include <libavformat/avformat.h>
#include <libavutil/avstring.h>
#include <libavutil/pixdesc.h>

#define VA_MAX_STREAM_COUNT 10
#define EX_MAX_STREAM_COUNT 5

typedef struct {
    char text[512];
} FILE_INFO_STRING;

typedef struct {
    char fName[512];
    int fType;
    char container[32];
    char ferror[512];
    FILE_INFO_STRING video[VA_MAX_STREAM_COUNT];
    int video_count;
    FILE_INFO_STRING audio[VA_MAX_STREAM_COUNT];
    int audio_count;
    FILE_INFO_STRING extra[EX_MAX_STREAM_COUNT];
    int extra_count;
    double playtime;
    int size_L;
    unsigned long long size_H;
} FILE_INFO;

_Static_assert(sizeof(FILE_INFO) == 13896, "FILE_INFO must match Sinkuu_call.FILE_INFO");

/* FILETYPE values of Sinkuu_call. */
enum { FILETYPE_UNKNOWN = 1, FILETYPE_OPENFAILED = 2, FILETYPE_VIDEO_AUDIO = 11 };

static const struct { const char *name; int type; } containers[] = {
    {"AVI", 12}, {"MPEG1", 13}, {"OGG", 15}, {"MPEG2", 16}, {"MPEGTS", 17},
    {"ASF", 18}, {"MOV", 20}, {"MATROSKA", 25}, {"FLV", 26},
};

static char data_folder[512];

/* The version of the libavformat that reads the files, as MMmm00. */
int GetDllVersion(void)
{
    unsigned version = avformat_version();
    return (version >> 16) * 10000 + ((version >> 8) & 0xff) * 100;
}

/* The folder of codecs.ini and format.ini; this stand-in keeps it and needs nothing there. */
void SetPath(const char *path)
{
    snprintf(data_folder, sizeof(data_folder), "%s", path);
}

static void unix_path(const char *name, char *path, size_t size)
{
    iconv_t cd = iconv_open("UTF-8", "CP932");
    char *in = (char *)name, *out = path;
    size_t inleft = strlen(name), outleft = size - 1;

    iconv(cd, &in, &inleft, &out, &outleft);
    iconv_close(cd);
    *out = '\0';
    for (char *p = path; *p; p++)
        if (*p == '\\')
            *p = '/';
}

static void video_text(const AVStream *stream, char *text, size_t size)
{
    const AVCodecParameters *par = stream->codecpar;
    AVRational sar = par->sample_aspect_ratio, rate = stream->avg_frame_rate;
    int bits = par->bits_per_coded_sample, dar_w = 0, dar_h = 0;
    char fps[32];

    if (!bits)
        bits = av_get_bits_per_pixel(av_pix_fmt_desc_get(par->format));
    if (!rate.num)
        rate = stream->r_frame_rate;
    snprintf(fps, sizeof(fps), "%.4g", rate.den ? av_q2d(rate) : 0.0);
    if (!sar.num || !sar.den)
        sar = (AVRational){1, 1};
    av_reduce(&dar_w, &dar_h, (int64_t)par->width * sar.num, (int64_t)par->height * sar.den, 1 << 20);
    snprintf(text, size, "%dx%d %dBit %s %sfps %d:%d", par->width, par->height, bits,
             avcodec_get_name(par->codec_id), fps, dar_w, dar_h);
}

static void audio_text(const AVStream *stream, char *text, size_t size)
{
    const AVCodecParameters *par = stream->codecpar;
    snprintf(text, size, "%s %dHz %dch", avcodec_get_name(par->codec_id), par->sample_rate,
             par->ch_layout.nb_channels);
}

void GetFileInfoAuto(FILE_INFO *info)
{
    char path[1024];
    AVFormatContext *format = NULL;
    const AVStream *video = NULL;
    enum AVCodecID codec;
    struct stat st;
    int result;
    size_t i;

    unix_path(info->fName, path, sizeof(path));
    info->fType = FILETYPE_OPENFAILED;
    result = avformat_open_input(&format, path, NULL, NULL);
    if (result >= 0)
        result = avformat_find_stream_info(format, NULL);
    if (result < 0) {
        av_strerror(result, info->ferror, sizeof(info->ferror));
        avformat_close_input(&format);
        return;
    }

    for (i = 0; i < format->nb_streams; i++) {
        const AVStream *stream = format->streams[i];
        if (stream->codecpar->codec_type == AVMEDIA_TYPE_VIDEO && info->video_count < VA_MAX_STREAM_COUNT) {
            video = video ? video : stream;
            video_text(stream, info->video[info->video_count++].text, sizeof(info->video[0].text));
        } else if (stream->codecpar->codec_type == AVMEDIA_TYPE_AUDIO && info->audio_count < VA_MAX_STREAM_COUNT) {
            audio_text(stream, info->audio[info->audio_count++].text, sizeof(info->audio[0].text));
        }
    }

    /* MPEG streams are named by their video's version; others by the demuxer's first name. */
    codec = video ? video->codecpar->codec_id : AV_CODEC_ID_NONE;
    if (!strncmp(format->iformat->name, "mpeg", 4) &&
        (codec == AV_CODEC_ID_MPEG1VIDEO || codec == AV_CODEC_ID_MPEG2VIDEO))
        snprintf(info->container, sizeof(info->container), "MPEG%d", codec == AV_CODEC_ID_MPEG1VIDEO ? 1 : 2);
    else
        snprintf(info->container, sizeof(info->container), "%.*s",
                 (int)strcspn(format->iformat->name, ","), format->iformat->name);
    for (char *p = info->container; *p; p++)
        *p = av_toupper(*p);

    info->fType = format->nb_streams ? FILETYPE_VIDEO_AUDIO : FILETYPE_UNKNOWN;
    for (i = 0; i < sizeof(containers) / sizeof(containers[0]); i++)
        if (!strcmp(info->container, containers[i].name))
            info->fType = containers[i].type;

    if (format->duration != AV_NOPTS_VALUE)
        info->playtime = format->duration / (double)AV_TIME_BASE;
    if (stat(path, &st) == 0) {
        info->size_L = (int)(st.st_size & 0xffffffff);
        info->size_H = (unsigned long long)st.st_size >> 32;
    }
    avformat_close_input(&format);
}

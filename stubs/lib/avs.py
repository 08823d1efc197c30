"""Stand-in for AviSynth, the renderer that M3's temp.avs scripts are written for. It reads a
script and turns it into one ffmpeg run: the inputs, a filter graph and the [v]/[a] outputs.
Filters that cannot be mapped (LoadPlugin, FFT3dGPU, Sharpen, colour conversions) are passed
over."""
import re
import subprocess

from standin import winpath, probe, streams, rate, FFMPEG

SOURCES = {'directshowsource', 'qtinput', 'avisource', 'mpeg2source', 'wavsource', 'nicac3source',
           'nicmpasource'}


class Clip:
    def __init__(self, v=None, a=None, fps=0.0, length=0.0):
        self.v, self.a, self.fps, self.length = v, a, fps, length


def split_args(text):
    """The arguments of a call: a list of (name or None, value text)."""
    args, depth, quoted, cur = [], 0, False, ''
    for ch in text + ',':
        if ch == '"':
            quoted = not quoted
        if ch == ',' and depth == 0 and not quoted:
            name, value = None, cur.strip()
            m = re.match(r'^(\w+)\s*=(?!=)\s*(.*)$', value, re.S)
            if m and not value.startswith('"'):
                name, value = m.group(1).lower(), m.group(2).strip()
            if value:
                args.append((name, value))
            cur = ''
            continue
        depth += (ch == '(') - (ch == ')') if not quoted else 0
        cur += ch
    return args


class Script:
    def __init__(self, path=None, text=None):
        self.inputs = []      # ffmpeg input arguments, one list per input
        self.filters = []     # (kind, text) of filter chains, kind 'v' or 'a'
        self.vars = {}
        self.last = None
        self.count = 0
        self.pending_normalize = False
        if text is None:
            with open(winpath(path), encoding='utf-8-sig', errors='replace') as f:
                text = f.read()
        for line in text.replace('\r', '').split('\n'):
            line = line.split('#')[0].strip()
            if line:
                self.statement(line)

    # -- building the graph -------------------------------------------------------------------
    def label(self, kind):
        self.count += 1
        return '[%s%d]' % (kind, self.count)

    def chain(self, clip, kind, text):
        pad = clip.v if kind == 'v' else clip.a
        if pad is None:
            return clip
        out = self.label(kind)
        self.filters.append((kind, [pad], text, [out]))
        if kind == 'v':
            return Clip(out, clip.a, clip.fps, clip.length)
        return Clip(clip.v, out, clip.fps, clip.length)

    def add_input(self, path):
        self.inputs.append(['-i', path])
        return len(self.inputs) - 1

    # -- statements ---------------------------------------------------------------------------
    def statement(self, line):
        m = re.match(r'^(?:(\w+)\s*=\s*)?(\w+)\s*(?:\((.*)\))?$', line, re.S)
        if not m:
            return
        target, func, argtext = m.group(1), m.group(2), m.group(3) or ''
        args = split_args(argtext)
        clip = self.call(func.lower(), args)
        if clip is None:
            return
        if target:
            self.vars[target.lower()] = clip
        else:
            self.last = clip

    def value(self, text):
        text = text.strip()
        if text.startswith('"'):
            return text.strip('"')
        if text.lower() in ('true', 'false'):
            return text.lower() == 'true'
        try:
            return float(text)
        except ValueError:
            return self.vars.get(text.lower(), text)

    def call(self, func, args):
        values = [(n, self.value(v)) for n, v in args]
        named = {n: v for n, v in values if n}
        pos = [v for n, v in values if not n]
        if func == 'import':
            sub = Script(text=open(winpath(pos[0]), encoding='utf-8-sig', errors='replace').read())
            self.adopt(sub)
            return self.last
        if func in SOURCES:
            return self.source(func, pos, named)
        clip = self.last
        if pos and isinstance(pos[0], Clip):
            clip = pos.pop(0)
        if func == 'audiodub':
            return Clip(clip.v, pos[0].a, clip.fps, clip.length)
        if func == 'mergechannels':
            out = self.label('a')
            self.filters.append(('a', [clip.a, pos[0].a], 'amerge=inputs=2', [out]))
            return Clip(None, out, clip.fps, clip.length)
        if clip is None:
            return None
        return self.filter(func, clip, pos, named)

    def adopt(self, sub):
        """Takes in an imported script: its inputs and labels are numbered after this one's."""
        shift, count = len(self.inputs), self.count

        def ren(pad):
            if pad is None:
                return None
            m = re.match(r'^\[(\d+):(.*)$', pad)
            if m:
                return '[%d:%s' % (int(m.group(1)) + shift, m.group(2))
            return re.sub(r'(\d+)', lambda d: str(int(d.group(1)) + count), pad, 1)
        self.inputs += sub.inputs
        self.filters += [(k, [ren(p) for p in ins], body, [ren(p) for p in outs]) for k, ins, body, outs in sub.filters]
        self.count += sub.count
        c = sub.last
        self.last = Clip(ren(c.v), ren(c.a), c.fps, c.length)

    def source(self, func, pos, named):
        path = winpath(pos[0])
        if func == 'mpeg2source':
            # The d2v index names the MPEG files on the lines after its header and file count.
            with open(path, encoding='utf-8-sig', errors='replace') as f:
                lines = f.read().splitlines()
            files = [winpath(l) for l in lines[2:2 + int(lines[1])]]
            path = files[0] if len(files) == 1 else 'concat:' + '|'.join(files)
        info = probe(path)
        i = self.add_input(path)
        vs, aus = streams(info, 'video'), streams(info, 'audio')
        fps = rate(vs[0].get('avg_frame_rate') or vs[0].get('r_frame_rate')) if vs else 0.0
        length = float(info.get('format', {}).get('duration') or 0)
        with_video = vs and func not in ('wavsource', 'nicac3source', 'nicmpasource')
        # Mpeg2Source gives the video only; the audio is demuxed beside it.
        with_audio = aus and func != 'mpeg2source' and named.get('audio', True) is not False
        clip = Clip('[%d:v:0]' % i if with_video else None, '[%d:a:0]' % i if with_audio else None, fps, length)
        if func in ('nicac3source', 'nicmpasource') and pos[1:]:
            clip = self.chain(clip, 'a', 'aformat=channel_layouts=%s' % ('stereo' if pos[1] == 2 else 'mono'))
        if clip.v and 'fps' in named:
            clip = self.chain(clip, 'v', 'fps=%s' % named['fps'])
            clip.fps = float(named['fps'])
        return clip

    def filter(self, func, clip, pos, named):
        num = lambda k, d=0: float(pos[k]) if len(pos) > k and isinstance(pos[k], float) else d
        if func == 'trim':
            first, last = int(num(0)), int(num(1))
            fps = clip.fps or 25.0
            end = '' if last == 0 else ':end_frame=%d' % (last + 1)
            clip = self.chain(clip, 'v', 'trim=start_frame=%d%s,setpts=PTS-STARTPTS' % (first, end))
            aend = '' if last == 0 else ':end=%.3f' % ((last + 1) / fps)
            clip = self.chain(clip, 'a', 'atrim=start=%.3f%s,asetpts=PTS-STARTPTS' % (first / fps, aend))
            clip.length = ((last + 1) if last else clip.length * fps) / fps - first / fps
            return clip
        if func == 'crop':
            l, t, r, b = (int(num(k)) for k in range(4))
            return self.chain(clip, 'v', 'crop=iw-%d-%d:ih-%d-%d:%d:%d' % (l, -r, t, -b, l, t))
        if func == 'addborders':
            l, t, r, b = (int(num(k)) for k in range(4))
            return self.chain(clip, 'v', 'pad=iw+%d:ih+%d:%d:%d' % (l + r, t + b, l, t))
        if func in ('bilinearresize', 'lanczosresize'):
            flags = 'bilinear' if func == 'bilinearresize' else 'lanczos'
            return self.chain(clip, 'v', 'scale=%d:%d:flags=%s,setsar=1' % (num(0), num(1), flags))
        if func in ('changefps', 'convertfps'):
            clip = self.chain(clip, 'v', 'fps=%s' % num(0))
            clip.fps = num(0)
            return clip
        if func == 'getleftchannel':
            return self.chain(clip, 'a', 'pan=mono|c0=c0')
        if func == 'getrightchannel':
            return self.chain(clip, 'a', 'pan=mono|c0=c1')
        if func == 'normalize':
            return self.normalize(clip)
        if func == 'delayaudio':
            secs = num(0)
            if secs >= 0:
                return self.chain(clip, 'a', 'adelay=delays=%d:all=1' % (secs * 1000))
            return self.chain(clip, 'a', 'atrim=start=%.3f,asetpts=PTS-STARTPTS' % -secs)
        if func == 'resampleaudio':
            return self.chain(clip, 'a', 'aresample=%d' % num(0))
        if func == 'linearlimiter':
            return self.chain(clip, 'a', 'alimiter')
        if func == 'textsub':
            path = winpath(pos[0]).replace('\\', '\\\\').replace("'", "\\'").replace(':', '\\:')
            return self.chain(clip, 'v', "subtitles=filename='%s'" % path)
        if func == 'vobsub':
            i = self.add_input(winpath(pos[0]) + '.idx')
            subs, out, sized = self.label('v'), self.label('v'), self.label('v')
            self.filters.append(('v', ['[%d:s:0]' % i, clip.v], 'scale2ref', [subs, sized]))
            self.filters.append(('v', [sized, subs], 'overlay', [out]))
            return Clip(out, clip.a, clip.fps, clip.length)
        return clip  # LoadPlugin, FFT3dGPU, Sharpen, ConvertTo...: nothing to do here

    def normalize(self, clip):
        """AviSynth's Normalize raises the audio so its peak is full scale: the peak is measured
        over the audio as it stands, then the gain applied."""
        if clip.a is None:
            return clip
        args = ['ffmpeg', '-hide_banner', '-nostdin'] + self.input_args() + [
            '-filter_complex', self.graph('a', ['[peak]'], extra=('a', [clip.a], 'volumedetect', ['[peak]'])),
            '-map', '[peak]', '-f', 'null', '-']
        err = subprocess.run(args, stderr=subprocess.PIPE, stdout=subprocess.DEVNULL).stderr.decode('utf-8', 'replace')
        m = re.search(r'max_volume:\s*(-?[\d.]+) dB', err)
        gain = -float(m.group(1)) if m else 0.0
        return self.chain(clip, 'a', 'volume=%.1fdB' % gain)

    # -- the ffmpeg run -----------------------------------------------------------------------
    def input_args(self):
        return [a for i in self.inputs for a in i]

    def graph(self, kinds, wanted, extra=None):
        """The filter graph of the chains of the given kinds that lead to the wanted pads: chains
        whose results nothing reads are left out, and a pad read twice is split in two."""
        chains = [f for f in self.filters if f[0] in kinds] + ([extra] if extra else [])
        while True:
            read = {p for f in chains for p in f[1]} | set(wanted)
            keep = [f for f in chains if any(p in read for p in f[3])]
            if len(keep) == len(chains):
                break
            chains = keep
        chains = [(k, list(ins), body, outs) for k, ins, body, outs in chains]
        readers = {}
        for f in chains:
            for j, p in enumerate(f[1]):
                if not re.match(r'^\[\d+:', p):
                    readers.setdefault(p, []).append((f, j))
        for pad, uses in readers.items():
            if len(uses) > 1:
                copies = [pad[:-1] + '_%d]' % j for j in range(len(uses))]
                for (f, j), copy in zip(uses, copies):
                    f[1][j] = copy
                chains.append(('', [pad], ('split=%d' if pad.startswith('[v') else 'asplit=%d') % len(copies), copies))
        return ';'.join(''.join(ins) + body + ''.join(outs) for k, ins, body, outs in chains)

    def ffmpeg_args(self, video=True, audio=True):
        """Input, graph and map arguments that give the script's video and/or audio."""
        clip = self.last
        pads = []
        if video and clip.v:
            pads.append(clip.v)
        if audio and clip.a:
            pads.append(clip.a)
        kinds = ('v' if video else '') + ('a' if audio else '')
        args = self.input_args()
        graph = self.graph(kinds, pads)
        maps = []
        for pad in pads:
            if re.match(r'\[\d+:', pad):
                maps += ['-map', pad[1:-1]]
            else:
                maps += ['-map', pad]
        return args + (['-filter_complex', graph] if graph else []) + maps

    def duration(self):
        return self.last.length if self.last else 0.0

    def fps(self):
        return self.last.fps if self.last else 0.0

    def size(self):
        """The width and height of the script's video as its filters make them: ffmpeg renders
        one frame and names the size of its output."""
        if not (self.last and self.last.v):
            return 0, 0
        err = subprocess.run(FFMPEG + self.ffmpeg_args(audio=False) + ['-frames:v', '1', '-f', 'null', '-'],
                             stdout=subprocess.DEVNULL, stderr=subprocess.PIPE).stderr.decode(errors='replace')
        m = re.search(r'Output #0.*?Video: .*?(\d+)x(\d+)', err, re.S)
        return (int(m.group(1)), int(m.group(2))) if m else (0, 0)

"""Shared helpers of the tool stand-ins in stubs/bin: Windows paths, probing with Debian's
ffprobe, and running the real tool under the stand-in's own process name."""
import ctypes
import json
import os
import re
import signal
import subprocess
import sys


def winpath(path):
    """A Windows path as M3 writes it, made a path of this machine. Windows ignores case, so a
    name not found as written is looked up in its folder without regard to case."""
    path = path.strip().strip('"').replace('\\', '/')
    while '//' in path[1:]:
        path = path[0] + path[1:].replace('//', '/')
    if os.path.exists(path) or not os.path.isabs(path):
        return path
    found = '/'
    for part in path.strip('/').split('/'):
        exact = os.path.join(found, part)
        if not os.path.exists(exact) and os.path.isdir(found):
            matches = [n for n in os.listdir(found) if n.lower() == part.lower()]
            exact = os.path.join(found, matches[0]) if matches else exact
        found = exact
    return found


def probe(path):
    """ffprobe's view of a file: {'format': {...}, 'streams': [...]}."""
    out = subprocess.run(['ffprobe', '-v', 'error', '-show_format', '-show_streams', '-of', 'json', path],
                         stdout=subprocess.PIPE, check=False).stdout
    try:
        return json.loads(out or b'{}')
    except ValueError:
        return {}


def streams(info, kind):
    return [s for s in info.get('streams', []) if s.get('codec_type') == kind]


def rate(text):
    """A rate such as '30000/1001' as a number."""
    try:
        num, _, den = str(text).partition('/')
        return float(num) / float(den or 1)
    except (ValueError, ZeroDivisionError):
        return 0.0


def name_process(name):
    """M3 finds and stops a tool by its process name, as Windows shows it (no .exe). Mono takes
    that name from the running executable, so the stand-in starts again under the interpreter
    linked as name.exe (lib/named)."""
    if os.path.basename(sys.executable) != name + '.exe':
        named = os.path.join(os.path.dirname(os.path.realpath(__file__)), 'named')
        exe = subprocess.run([named, sys.executable, name], stdout=subprocess.PIPE, check=True).stdout.decode().strip()
        os.execv(exe, [exe, sys.argv[0]] + sys.argv[1:])


def _die_with_parent():
    ctypes.CDLL(None).prctl(1, signal.SIGKILL)  # PR_SET_PDEATHSIG


def run(args, **kwargs):
    """Runs a real tool as a child that ends when the stand-in is killed; returns its exit code."""
    return subprocess.call(args, preexec_fn=_die_with_parent, **kwargs)


FFMPEG = ['ffmpeg', '-hide_banner', '-nostdin', '-y']


def ffmpeg(args, **kwargs):
    return run(FFMPEG + args, **kwargs)


def main(name):
    """Names the stand-in's process after the tool it stands for."""
    name_process(name)
    sys.stdout.flush()


def mkv_identify(path):
    """A Matroska file's tracks and chapters, as Debian's mkvmerge identifies them."""
    return json.loads(subprocess.run(['mkvmerge', '-J', path], stdout=subprocess.PIPE).stdout or b'{}')


def track_ids(path):
    """The MP4 track IDs of a file, by stream index."""
    return [int(s.get('id', '0'), 16) for s in probe(path).get('streams', [])] if os.path.exists(path) else []


def mp4_add(out, src, src_args=(), ids=None):
    """Adds the tracks of src to the MP4 file out (made when missing), copying the streams; ids
    sets the track IDs of the result in stream order."""
    inputs, maps = ['-i', out] if os.path.exists(out) else [], []
    if inputs:
        maps = ['-map', '0']
    inputs += list(src_args) + ['-i', src]
    maps += ['-map', '1' if maps else '0']
    if ids:
        for i, track in enumerate(ids):
            maps += ['-streamid', '%d:%d' % (i, track)]
        maps += ['-use_stream_ids_as_track_ids', '1']
    tmp = out + '.part.mp4'
    code = ffmpeg(['-loglevel', 'error'] + inputs + maps + ['-c', 'copy', '-f', 'mp4', tmp])
    if code == 0:
        os.replace(tmp, out)
    return code


def old_progress(args, frames=None):
    """Runs ffmpeg and passes its messages on with the progress time in seconds
    ("time=130.03"), as the old ffmpeg printed it; with frames, a layout such as "%d: time=", each
    progress line is given in that layout with its frame count, as an encoder prints it."""
    child = subprocess.Popen(FFMPEG + args, stderr=subprocess.PIPE,
                             preexec_fn=_die_with_parent)
    pending = b''
    while True:
        chunk = child.stderr.read1(4096)
        if not chunk:
            break
        pending += chunk
        parts = re.split(rb'([\r\n])', pending)
        pending = parts.pop()
        for text, end in zip(parts[0::2], parts[1::2]):
            text = re.sub(rb'time=(\d+):(\d+):(\d+\.\d+)',
                          lambda m: b'time=%.2f' % (int(m.group(1)) * 3600 + int(m.group(2)) * 60 + float(m.group(3))), text)
            frame = re.search(rb'frame=\s*(\d+)', text) if frames else None
            if frame:
                text, end = (frames % int(frame.group(1))).encode(), b'\n'
            sys.stderr.buffer.write(text + end)
        sys.stderr.flush()
    sys.stderr.buffer.write(pending)
    return child.wait()


def unquoted(path):
    """A Windows path M3 passed without quotes: Mono splits such arguments the POSIX way and drops
    their backslashes, so "C:/temp\\dvd\\name" arrives as "C:/tempdvdname". Each lost separator is
    put back after the longest folder of this machine that the text goes on to."""
    path, done = winpath(path), 0
    while True:
        for end in range(len(path) - 1, done, -1):
            if path[end] != '/' and path[end - 1] != '/' and os.path.isdir(path[:end]):
                path, done = path[:end] + '/' + path[end:], end + 1
                break
        else:
            return path

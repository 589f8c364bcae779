// Stand-in for the network video recorder that clsBlackMagic drives: its line-based text
// protocol on TCP port 9993. Every line ends in CRLF; a reply starts "<code> <text>" and a
// multi-line reply ends with an empty line. It keeps the clips recorded so far, the free space,
// the transport state and timecode, and answers as clsBlackMagic and frmIxteTec read it.
// Settings (environment): RECORDER_VERSION (software version, 8.4.1; empty leaves its line
// out), RECORDER_TOTAL and RECORDER_FREE (disk sizes in bytes), RECORDER_CLIP (bytes a
// recorded clip takes), RECORDER_HOST (127.0.0.1). Start: node stubs/recorder.js
const net = require('net');

const GiB = 1024 * 1024 * 1024;
const version = process.env.RECORDER_VERSION ?? '8.4.1';
const total = Number(process.env.RECORDER_TOTAL || 500 * GiB);
let free = Number(process.env.RECORDER_FREE || 400 * GiB);
const clipBytes = Number(process.env.RECORDER_CLIP || GiB);
const fps = 30;

const clips = []; // names, clip id = index + 1
let status = 'preview';
let recording = null;
let clipId = 0;
let frames = 0;

function timecode(f) {
  const p = (n) => String(n).padStart(2, '0');
  const s = Math.floor(f / fps);
  return `${p(Math.floor(s / 3600))}:${p(Math.floor(s / 60) % 60)}:${p(s % 60)}:${p(f % fps)}`;
}

function frameCount(tc) {
  const [h, m, s, f] = tc.split(':').map(Number);
  return ((h * 60 + m) * 60 + s) * fps + f;
}

function block(head, lines) {
  return [head, ...lines, '', ''].join('\r\n');
}

function answer(line) {
  let m;
  if (line === 'device info') {
    return block('204 device info:', ['protocol version: 1.11', 'model: Recorder stand-in',
      ...(version ? [`software version: ${version}`] : [])]);
  }
  if (line === 'disk list') {
    return block('206 disk list:', ['slot id: 1', ...clips.map((name, i) => `${i + 1}: ${name}.mp4 H.264 1080p30 00:00:40:00`)]);
  }
  if (line === 'slot info') {
    return block('202 slot info:', ['slot id: 1', 'status: mounted', `remaining size: ${free}`, `total size: ${total}`]);
  }
  if (line === 'transport info') {
    return block('208 transport info:', [`status: ${status}`, 'speed: ' + (status === 'play' ? 100 : 0), 'slot id: 1',
      `clip id: ${clipId || 'none'}`, `timecode: ${timecode(frames)}`, 'video format: 1080p30']);
  }
  if ((m = /^record(?::\s*name:\s*(.*))?$/.exec(line))) {
    if (free < clipBytes) return '104 disk full\r\n';
    recording = m[1] || `Clip${clips.length + 1}`;
    status = 'record';
    frames = 0;
    return '200 ok\r\n';
  }
  if (line === 'stop') {
    if (status === 'record') {
      clips.push(recording);
      free -= clipBytes;
      recording = null;
      status = 'preview';
    } else if (status === 'play') {
      status = 'stopped';
    }
    return '200 ok\r\n';
  }
  if ((m = /^play(?::\s*(.*))?$/.exec(line))) {
    const args = m[1] || '';
    const id = /clip id:\s*(\d+)/.exec(args);
    const tc = /timecode:\s*(\d\d:\d\d:\d\d:\d\d)/.exec(args);
    if (id) {
      if (Number(id[1]) < 1 || Number(id[1]) > clips.length) return '109 out of range\r\n';
      if (Number(id[1]) !== clipId) frames = 0;
      clipId = Number(id[1]);
    }
    if (tc) frames = frameCount(tc[1]);
    status = 'play';
    return '200 ok\r\n';
  }
  if ((m = /^jog:\s*timecode:\s*([+-]?)(\d\d:\d\d:\d\d:\d\d)$/.exec(line))) {
    const step = frameCount(m[2]);
    frames = m[1] === '-' ? Math.max(0, frames - step) : m[1] === '+' ? frames + step : step;
    return '200 ok\r\n';
  }
  return '100 syntax error\r\n';
}

const server = net.createServer((socket) => {
  let buffer = '';
  socket.write(block('500 connection info:', ['protocol version: 1.11', 'model: Recorder stand-in']));
  socket.on('data', (data) => {
    buffer += data.toString('ascii');
    let i;
    while ((i = buffer.indexOf('\n')) >= 0) {
      const line = buffer.slice(0, i).replace(/\r$/, '').trim();
      buffer = buffer.slice(i + 1);
      if (line === '') continue;
      console.log(`> ${line}`);
      socket.write(answer(line));
    }
  });
  socket.on('error', () => {});
});

server.listen(9993, process.env.RECORDER_HOST || '127.0.0.1', () => console.log('recorder stand-in on port 9993'));

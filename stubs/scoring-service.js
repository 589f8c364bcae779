// Stand-in for the scoring service (a Socket.IO server) that clsWaterSkiConnect talks to.
// Written from the messages clsWaterSkiConnect and clsEWSCData send and read: it joins each
// client to its event, confirms the connection, relays every other message to the other clients
// of the same event, and answers the all-start-lists request from the start lists it has seen.
// Listens on 127.0.0.1:40000 (WSC_PORT overrides the port). Start: node stubs/scoring-service.js
const http = require('http');
const { Server } = require('socket.io');

const port = Number(process.env.WSC_PORT || 40000);
const io = new Server({ allowEIO3: true, cors: { origin: '*' } });
const startLists = new Map(); // event -> Map(list name + round -> start list)

function parse(data) {
  try { return typeof data === 'string' ? JSON.parse(data) : data; } catch (e) { return null; }
}

io.on('connection', (socket) => {
  let event = null;

  socket.on('manual_connection_parameter', (data) => {
    const cp = parse(data);
    if (!cp || !cp.eventid) return;
    if (event) socket.leave(event);
    event = String(cp.eventid) + '|' + String(cp.eventsubid || '');
    socket.join(event);
    console.log(`joined ${cp.eventid} ${cp.eventsubid || ''} ${cp.application || ''} ${cp.version || ''}`);
    socket.emit('connect_confirm', JSON.stringify({ eventid: cp.eventid, eventsubid: cp.eventsubid }));
  });

  socket.on('log_message_request_allstartlists', (data) => {
    const req = parse(data) || {};
    const kept = [...(startLists.get(event) || new Map()).values()]
      .filter((sl) => !req.eventName || sl.eventName === req.eventName);
    socket.emit('log_message_response_allstartlists', JSON.stringify({ message: kept }));
  });

  socket.onAny((name, ...args) => {
    if (name === 'manual_connection_parameter' || name === 'log_message_request_allstartlists') return;
    if (!event) return;
    if (name === 'start_list') {
      const sl = parse(args[0]);
      if (sl) {
        if (!startLists.has(event)) startLists.set(event, new Map());
        startLists.get(event).set(`${sl.startlistName}|${sl.round}`, sl);
      }
    }
    console.log(`relay ${name}`);
    socket.to(event).emit(name, ...args);
  });

  socket.on('disconnect', () => console.log(`left ${event || ''}`));
});

const server = http.createServer();
io.attach(server);
server.listen(port, '127.0.0.1');
console.log(`scoring service stand-in on 127.0.0.1:${port}`);

#!/usr/bin/env python3
"""Stand-in for the Finja payment service that 004_finjaIntegration calls (not part of the suite).

A small HTTP server on 127.0.0.1, answering at the paths 004 posts to:
  /payments/finja/register            a merchant's tills: each named device with a till ID gets an auth key
  /payments/finja/requestTransaction  (X-Finja-AuthToken) a transaction for the device: its code, the
                                      till, the amount, the store and a QR image of the code (qrencode)
  /payments/finja/checkTransaction    (X-Finja-AuthToken) the state of a transaction it holds
An unknown auth key, till or transaction is refused. A customer paying is outside the suite:
POST /standin/pay {"txn_code"} marks a transaction paid (the confirmation that reaches the POS's
FINJA_TXN_DTL is written there by whoever tries or tests).

    python3 stubs/finja/finja_server.py PORT
"""
import base64
import itertools
import json
import subprocess
import sys
import threading
import uuid
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer

devices, transactions = {}, {}   # auth key -> device; txn code -> transaction
numbers = itertools.count(1001)
lock = threading.Lock()


def qr_png(text):
    return subprocess.run(['qrencode', '-o', '-', '-t', 'PNG', '-s', '6', text], capture_output=True, check=True).stdout


class Handler(BaseHTTPRequestHandler):
    def log_message(self, fmt, *args):
        sys.stdout.write('%s\n' % (fmt % args))
        sys.stdout.flush()

    def answer(self, body):
        data = json.dumps(body).encode('utf-8')
        self.send_response(200)
        self.send_header('Content-Type', 'application/json')
        self.send_header('Content-Length', str(len(data)))
        self.end_headers()
        self.wfile.write(data)

    def do_POST(self):
        body = json.loads(self.rfile.read(int(self.headers.get('Content-Length') or 0)) or b'{}')
        device = devices.get(self.headers.get('X-Finja-AuthToken', ''))
        with lock:
            if self.path == '/payments/finja/register':
                return self.answer(self.register(body))
            if self.path == '/standin/pay':
                transactions[body['txn_code']]['state'] = 'paid'
                return self.answer({'code': '0', 'msg': 'Transaction paid'})
            if device is None:
                return self.answer({'code': '401', 'msg': 'Invalid auth token'})
            if self.path == '/payments/finja/requestTransaction':
                return self.answer(self.request_transaction(device, body))
            if self.path == '/payments/finja/checkTransaction':
                txn = transactions.get(body.get('txn_code'))
                if txn is None or txn['device'] is not device:
                    return self.answer({'code': '404', 'msg': 'Transaction not found'})
                return self.answer({'code': '0', 'msg': 'Transaction ' + txn['state']})
        self.send_error(404)

    def register(self, body):
        if not body.get('merchant_id'):
            return {'code': '1', 'msg': 'Unknown merchant'}
        answered = []
        for d in body.get('devices', []):
            if not d.get('finja_till_id'):
                return {'code': '2', 'msg': 'Till ID missing for ' + str(d.get('device_name'))}
        for d in body.get('devices', []):
            key = uuid.uuid4().hex
            devices[key] = dict(d, merchant_id=body['merchant_id'], customer_id=body.get('customer_id'))
            answered.append({'device_name': d['device_name'], 'finja_till_id': d['finja_till_id'], 'auth_key': key})
        return {'code': '0', 'msg': 'Registered', 'devices': answered}

    def request_transaction(self, device, body):
        if str(body.get('device_name', '')).upper() != str(device['device_name']).upper():
            return {'code': '403', 'msg': 'Unknown till ' + str(body.get('device_name'))}
        try:
            amount = float(body.get('amount'))
        except (TypeError, ValueError):
            amount = 0
        if amount <= 0:
            return {'code': '400', 'msg': 'Invalid amount'}
        code = 'FJ%d' % next(numbers)
        transactions[code] = {'device': device, 'amount': body['amount'], 'state': 'pending', 'invoice': body.get('invoice_id')}
        return {'code': '200', 'msg': 'Transaction requested', 'data': {
            'txnCode': code, 'tid': device['finja_till_id'], 'amount': body['amount'],
            'storeName': 'Store ' + device['merchant_id'], 'qr_attachment': base64.b64encode(qr_png(code)).decode()}}


if __name__ == '__main__':
    server = ThreadingHTTPServer(('127.0.0.1', int(sys.argv[1])), Handler)
    print('Finja service stand-in on 127.0.0.1:%s' % sys.argv[1], flush=True)
    server.serve_forever()

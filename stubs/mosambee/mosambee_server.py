#!/usr/bin/env python3
"""Stand-in for the Mosambee PayPro wallet service that 008_MosambeeIntegration calls (not part of the suite).

A small HTTP server on 127.0.0.1, answering the posts 008 makes ("partnerId=...&request={json}")
under /PayProWebService/live/: wallet/getWallets, debit/debitWalletOTP, debit/debitwallet and
status/walletstatus. Each request must come from a known partner with its API password and carry
the SHA-512 checksum that 008's commonFn computes with the partner's secret key. An OTP is sent
for a debit and must be given back to debit the wallet; the debits are kept, so a status answer
follows from them. A partner's onboarding is outside the suite: POST standin/partner
{"partnerId","apiPassword","secretKey","payProMid"} adds one, POST standin/partner/remove
{"partnerId"} removes it, and GET standin/sms?mobile= reads the last OTP sent.

    python3 stubs/mosambee/mosambee_server.py PORT
"""
import hashlib
import itertools
import json
import random
import sys
import threading
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import parse_qs, urlparse

WALLETS = [('PYTM', 'Paytm'), ('MBKW', 'MobiKwik'), ('JIOM', 'JioMoney'), ('OXGN', 'Oxigen'), ('FCHG', 'FreeCharge')]
partners, otps, sms, debits = {}, {}, {}, {}
numbers = itertools.count(500001)
lock = threading.Lock()


def checksum(*parts):
    return hashlib.sha512(''.join(str(p) for p in parts).encode('utf-8')).hexdigest()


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

    def do_GET(self):
        url = urlparse(self.path)
        if url.path == '/standin/sms':
            return self.answer({'otp': sms.get(parse_qs(url.query).get('mobile', [''])[0], '')})
        self.send_error(404)

    def do_POST(self):
        raw = self.rfile.read(int(self.headers.get('Content-Length') or 0)).decode('utf-8')
        with lock:
            if self.path.startswith('/standin/'):
                body = json.loads(raw)
                if self.path == '/standin/partner':
                    partners[body['partnerId']] = body
                else:
                    partners.pop(body['partnerId'], None)
                return self.answer({'status': 'SUCCESS'})
            head, _, request = raw.partition('&request=')
            partner = partners.get(head.partition('partnerId=')[2])
            r = json.loads(request or '{}')
            if partner is None or r.get('apiPassword') != partner['apiPassword']:
                return self.answer({'status': 'FAILURE', 'message': 'Invalid partner credentials'})
            if self.path.endswith('/wallet/getWallets'):
                return self.answer([{'code': code, 'name': name, 'status': 'Y'} for code, name in WALLETS])
            return self.answer(self.debit_or_status(partner, r))

    def debit_or_status(self, p, r):
        key = (p['partnerId'], str(r.get('transRefId')))
        if self.path.endswith('/debit/debitWalletOTP'):
            if r.get('checksum') != checksum(r['apiPassword'], r['customerMobileNo'], r['amount'], r['PayProMID'], r['transRefId'], r['walletProvider'], p['secretKey']):
                return {'status': 'FAILURE', 'message': 'Checksum mismatch'}
            otps[key] = sms[r['customerMobileNo']] = '%06d' % random.randrange(10 ** 6)
            return {'status': 'SUCCESS', 'message': 'OTP sent to ' + r['customerMobileNo']}
        if self.path.endswith('/debit/debitwallet'):
            if r.get('checksum') != checksum(r['apiPassword'], r['customerMobileNo'], r['otp'], r['amount'], r['PayProMID'], r['transRefId'], r['walletProvider'], p['secretKey']):
                return {'status': 'FAILURE', 'message': 'Checksum mismatch'}
            if otps.get(key) != r['otp']:
                return {'status': 'FAILURE', 'message': 'Invalid OTP'}
            del otps[key]
            debits[key] = {'transId': str(next(numbers)), 'amount': r['amount'], 'wallet': r['walletProvider']}
            return {'status': 'SUCCESS', 'message': 'Rs. %s debited from %s' % (r['amount'], r['walletProvider']), 'transId': debits[key]['transId']}
        if self.path.endswith('/status/walletstatus'):
            if r.get('checksum') != checksum(r['apiPassword'], r['PayProMID'], r['sourceRefId'], p['secretKey']):
                return {'status': 'FAILURE', 'message': 'Checksum mismatch'}
            debit = debits.get((p['partnerId'], str(r['sourceRefId'])))
            if debit is None:
                return {'status': 'FAILURE', 'message': 'Transaction not found'}
            return {'status': 'SUCCESS', 'message': 'Rs. %s was debited from %s' % (debit['amount'], debit['wallet']), 'transId': debit['transId']}
        return {'status': 'FAILURE', 'message': 'Unknown service'}


if __name__ == '__main__':
    server = ThreadingHTTPServer(('127.0.0.1', int(sys.argv[1])), Handler)
    print('Mosambee service stand-in on 127.0.0.1:%s' % sys.argv[1], flush=True)
    server.serve_forever()

#!/usr/bin/env python3
"""Stand-in for the XtraValue loyalty service that 014_XVLoyalty calls (not part of the suite).

A small HTTP server on 127.0.0.1 answering the five calls of 014's Service, at the endpoints that
014_XVLoyalty/src/XVLoyalty.config names:
  GET  loyalty/isRegistered   XML: a known mobile is registered; an unknown one is sent an OTP
  GET  loyalty/verifyOTP      XML: the right OTP registers the mobile
  POST loyalty/transactionStatus, loyalty/redeem, and loyalty/cancel (the decline), JSON:
       a known redemption request ID (the body's otp) has its amount and the customer's balance
Every call needs the shop's serviceUserId, passCode and rootOrderNo. What lies outside the
suite is done through the stand-in's own paths: POST standin/customer {"mobile"} registers a
customer, POST standin/redemption {"mobile","amount","balance"} is a customer asking to redeem
(answers {"requestId"}), GET standin/sms?mobile= reads the last OTP sent, GET standin/received
lists the calls received.

    python3 stubs/loyalty/loyalty_server.py PORT
"""
import json
import random
import sys
import threading
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import parse_qs, urlparse

customers, otps, sms, redemptions, received = set(), {}, {}, {}, []
lock = threading.Lock()


def xml_reply(code, message, success, mobile=''):
    return ('<?xml version="1.0" encoding="UTF-8" standalone="yes"?><response><customer><mobileNumber>%s</mobileNumber>'
            '</customer><status><code>%s</code><message>%s</message><success>%s</success></status></response>'
            % (mobile, code, message, 'true' if success else 'false'))


def json_reply(code, message, request=None, **fields):
    body = {'status': {'code': str(code), 'message': message, 'success': code == 200}}
    if request:
        body.update(customer={'mobile': request['mobile']}, billId=request.get('billId'),
                    amount=request['amount'], totalBalance=request['balance'])
    body.update(fields)
    return json.dumps(body)


class Handler(BaseHTTPRequestHandler):
    def log_message(self, fmt, *args):
        sys.stdout.write('%s\n' % (fmt % args))
        sys.stdout.flush()

    def answer(self, text, kind='application/json'):
        data = text.encode('utf-8')
        self.send_response(200)
        self.send_header('Content-Type', kind)
        self.send_header('Content-Length', str(len(data)))
        self.end_headers()
        self.wfile.write(data)

    def call(self, method):
        url = urlparse(self.path)
        query = {k: v[0] for k, v in parse_qs(url.query, keep_blank_values=True).items()}
        length = int(self.headers.get('Content-Length') or 0)
        body = self.rfile.read(length).decode('utf-8') if length else ''
        path = url.path.strip('/')
        with lock:
            if not path.startswith('standin/'):
                received.append({'method': method, 'path': path, 'query': url.query, 'body': body})
            return path, query, json.loads(body) if body else {}

    def do_GET(self):
        path, q, _ = self.call('GET')
        with lock:
            if path == 'standin/received':
                return self.answer(json.dumps(received))
            if path == 'standin/sms':
                return self.answer(json.dumps({'otp': sms.get(q.get('mobile'), '')}))
            mobile = q.get('mobile', '')
            if not (q.get('serviceUserId') and q.get('passCode') and q.get('rootOrderNo')):
                return self.answer(xml_reply(401, 'Invalid service user', False), 'application/xml')
            if path == 'loyalty/isRegistered':
                if mobile in customers:
                    return self.answer(xml_reply(200, 'Customer is registered', True, mobile), 'application/xml')
                otps[mobile] = sms[mobile] = '%06d' % random.randrange(10 ** 6)
                print('OTP for %s: %s' % (mobile, otps[mobile]), flush=True)
                message = 'OTP resent to ' if q.get('resend') == '1' else 'OTP sent to '
                return self.answer(xml_reply(200, message + mobile, False, mobile), 'application/xml')
            if path == 'loyalty/verifyOTP':
                if mobile in otps and otps[mobile] == q.get('otp'):
                    del otps[mobile]
                    customers.add(mobile)
                    return self.answer(xml_reply(200, 'Customer registered', True, mobile), 'application/xml')
                return self.answer(xml_reply(400, 'Invalid OTP', False, mobile), 'application/xml')
        self.send_error(404)

    def do_POST(self):
        path, q, body = self.call('POST')
        with lock:
            if path == 'standin/customer':
                customers.add(body['mobile'])
                return self.answer(json.dumps({'mobile': body['mobile']}))
            if path == 'standin/redemption':
                request_id = str(random.randrange(10 ** 5, 10 ** 6))
                redemptions[request_id] = dict(body, state='pending')
                return self.answer(json.dumps({'requestId': request_id}))
            if not (q.get('serviceUserId') and q.get('passCode') and q.get('rootOrderNo')):
                return self.answer(json_reply(401, 'Invalid service user'))
            request = redemptions.get(str(body.get('otp')))
            if request is None:
                return self.answer(json_reply(404, 'Unknown request ID'))
            if path == 'loyalty/transactionStatus':
                return self.answer(json_reply(200, 'Request ' + request['state'], dict(request, billId=body.get('billId'))))
            if request['state'] != 'pending':
                return self.answer(json_reply(409, 'Request already ' + request['state']))
            if path == 'loyalty/redeem':
                request['state'] = 'redeemed'
                request['balance'] = request['balance'] - request['amount']
                return self.answer(json_reply(200, 'Redeemed', dict(request, billId=body.get('billId'))))
            if path == 'loyalty/cancel':
                request['state'] = 'declined'
                return self.answer(json_reply(200, 'Request declined'))
        self.send_error(404)


if __name__ == '__main__':
    server = ThreadingHTTPServer(('127.0.0.1', int(sys.argv[1])), Handler)
    print('Loyalty service stand-in on 127.0.0.1:%s' % sys.argv[1], flush=True)
    server.serve_forever()

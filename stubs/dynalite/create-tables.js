// Stand-in setup (not part of the app): creates the DynamoDB tables the phone app uses on a local
// DynamoDB-compatible server (dynalite), through the plain DynamoDB JSON API, and waits until they
// are ACTIVE. Tables that exist already are left as they are.
// Usage: node create-tables.js http://127.0.0.1:PORT
'use strict';
const http = require('http');

const S = (name) => ({ AttributeName: name, AttributeType: 'S' });
const hash = (name) => ({ AttributeName: name, KeyType: 'HASH' });
const throughput = { ReadCapacityUnits: 5, WriteCapacityUnits: 5 };
const tables = [
  // ItemDetailPage: Query on Code, Put {Code, Name, Language}
  { TableName: 'iw-barcodes', AttributeDefinitions: [S('Code')], KeySchema: [hash('Code')] },
  // ExpiryNotifications: Put {Topic, Expirations}, DeleteItem(topic)
  { TableName: 'iw-expirations', AttributeDefinitions: [S('Topic')], KeySchema: [hash('Topic')] },
  // AWSUtils.AcquireLockAsync/ReleaseLockAsync: conditional Put {resourceId, leaseExpiry, holderId}, Delete
  { TableName: 'iw-sync-locks', AttributeDefinitions: [S('resourceId')], KeySchema: [hash('resourceId')] },
  // Sync records of an account (SyncUtils): one item per account and record serial
  { TableName: 'iw-sync-data',
    AttributeDefinitions: [S('accountId'), { AttributeName: 'serial', AttributeType: 'N' }],
    KeySchema: [hash('accountId'), { AttributeName: 'serial', KeyType: 'RANGE' }] },
];

function call(base, action, body) {
  const url = new URL(base);
  const data = JSON.stringify(body);
  const amzDate = new Date().toISOString().replace(/[-:]/g, '').replace(/\.\d+/, '');
  return new Promise((resolve, reject) => {
    const req = http.request({
      host: url.hostname, port: url.port, path: '/', method: 'POST',
      headers: {
        'Content-Type': 'application/x-amz-json-1.0',
        'X-Amz-Target': 'DynamoDB_20120810.' + action,
        'X-Amz-Date': amzDate,
        // dynalite checks the header's form only; the local server needs no real key.
        'Authorization': `AWS4-HMAC-SHA256 Credential=local/${amzDate.slice(0, 8)}/us-west-2/dynamodb/aws4_request, SignedHeaders=host;x-amz-date;x-amz-target, Signature=0`,
        'Content-Length': Buffer.byteLength(data),
      },
    }, (res) => {
      let text = '';
      res.on('data', (c) => { text += c; });
      res.on('end', () => resolve({ status: res.statusCode, body: text ? JSON.parse(text) : {} }));
    });
    req.on('error', reject);
    req.end(data);
  });
}

async function main() {
  const base = process.argv[2] || process.env.INVENTORY_DYNAMODB_URL || 'http://127.0.0.1:4567';
  const existing = (await call(base, 'ListTables', {})).body.TableNames || [];
  for (const t of tables) {
    if (existing.includes(t.TableName)) continue;
    const r = await call(base, 'CreateTable', { ...t, ProvisionedThroughput: throughput });
    if (r.status !== 200) throw new Error(`CreateTable ${t.TableName}: ${JSON.stringify(r.body)}`);
  }
  for (const t of tables) {
    for (let i = 0; ; i++) {
      const r = await call(base, 'DescribeTable', { TableName: t.TableName });
      if (r.body.Table && r.body.Table.TableStatus === 'ACTIVE') break;
      if (i > 100) throw new Error(`${t.TableName} not ACTIVE: ${JSON.stringify(r.body)}`);
      await new Promise((ok) => setTimeout(ok, 100));
    }
  }
  console.log('tables: ' + tables.map((t) => t.TableName).join(', '));
}

main().catch((e) => { console.error(e.message); process.exit(1); });

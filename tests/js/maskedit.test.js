const test = require('node:test');
const assert = require('node:assert');
const load = require('./load');

const page = load('maskedit.js', {});

function type(element, mask, text) {
  const taken = [];
  for (const ch of text) {
    page.doKeyPress({ charCode: ch.charCodeAt(0) }, element, mask);
    taken.push(element.value);
  }
  return taken;
}

test('each code takes only the characters it allows', () => {
  const cases = [
    ['n', '5', 'x'], ['l', 'x', '5'], ['L', 'X', 'x'], ['a', '5', '-'], ['A', 'Q', 'q'], ['?', '-', null],
  ];
  for (const [mask, allowed, refused] of cases) {
    const box = { value: '' };
    assert.strictEqual(page.doKeyPress({ charCode: allowed.charCodeAt(0) }, box, mask), false);
    assert.strictEqual(box.value, allowed, mask);
    if (refused) {
      const other = { value: '' };
      page.doKeyPress({ charCode: refused.charCodeAt(0) }, other, mask);
      assert.strictEqual(other.value, '', mask);
    }
  }
});

test('literals stand in place and typing stops at the end of the mask', () => {
  const box = { value: '' };
  const mask = '(nnn) nnn-nnnn';
  page.doFocus({}, box, mask);
  assert.strictEqual(box.value, '(');
  type(box, mask, '555x12345678999');
  assert.strictEqual(box.value, '(555) 123-4567');
});

test('backspace removes the last character with the literals after it', () => {
  const box = { value: '(555) ' };
  assert.strictEqual(page.doKeyDown({ keyCode: 8 }, box, '(nnn) nnn'), false);
  assert.strictEqual(box.value, '(55');
  assert.strictEqual(page.doKeyDown({ keyCode: 37 }, box, '(nnn) nnn'), true);
  assert.strictEqual(box.value, '(55');
});

test('control keys pass and a longer value is cut at the mask', () => {
  const box = { value: '12345' };
  assert.strictEqual(page.doKeyPress({ charCode: 0, keyCode: 9 }, box, 'nnn'), true);
  page.doKeyUp({}, box, 'nnn');
  assert.strictEqual(box.value, '123');
});

const test = require('node:test');
const assert = require('node:assert');
const load = require('./load');

function spinBox(value) {
  const box = { value, form: { posted: 0, submit() { this.posted++; } } };
  return { box, page: load('spinbox.js', { Spin1_textbox: box }) };
}

test('the arrows step by the increment within the range and cancel the button post', () => {
  const { box, page } = spinBox('5');
  assert.strictEqual(page.incrementValue('Spin1_textbox', 0, 10, 3, false), false);
  assert.strictEqual(box.value, '8');
  page.incrementValue('Spin1_textbox', 0, 10, 3, false);
  assert.strictEqual(box.value, '10');
  assert.strictEqual(page.decrementValue('Spin1_textbox', 0, 10, 3, false), false);
  assert.strictEqual(box.value, '7');
  ['4', '1', '0', '0'].forEach((expected) => {
    page.decrementValue('Spin1_textbox', 0, 10, 3, false);
    assert.strictEqual(box.value, expected);
  });
  assert.strictEqual(box.form.posted, 0);
});

test('with autopostback a change posts the form, no change does not', () => {
  const { box, page } = spinBox('9');
  page.incrementValue('Spin1_textbox', 0, 10, 3, true);
  assert.strictEqual(box.form.posted, 1);
  page.incrementValue('Spin1_textbox', 0, 10, 3, true);
  assert.strictEqual(box.form.posted, 1);
});

test('on blur a value that is no whole number or out of range is put right', () => {
  const { box, page } = spinBox('abc');
  for (const [typed, expected] of [['abc', '2'], ['4.5', '2'], ['99', '10'], ['-1', '2'], [' 7 ', '7']]) {
    box.value = typed;
    assert.strictEqual(page.checkValue('Spin1_textbox', 2, 10, 1, false), true);
    assert.strictEqual(box.value, expected);
  }
});

test('the up and down arrow keys step, other keys type', () => {
  const { box, page } = spinBox('5');
  assert.strictEqual(page.keyDown({ keyCode: 38 }, 'Spin1_textbox', 0, 10, 2, false), false);
  assert.strictEqual(box.value, '7');
  assert.strictEqual(page.keyDown({ keyCode: 40 }, 'Spin1_textbox', 0, 10, 2, false), false);
  assert.strictEqual(box.value, '5');
  assert.strictEqual(page.keyDown({ keyCode: 49 }, 'Spin1_textbox', 0, 10, 2, false), true);
  assert.strictEqual(box.value, '5');
});

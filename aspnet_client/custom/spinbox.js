// Client script of the Branorix spin boxes (GACSpinBox, StandardSpinBox). Every handler gets the
// text box's id, the minimum, the maximum, the increment and whether to post the form on a change.

// The text box's value as a whole number within minimum..maximum; anything else is the minimum.
function spinBoxValue(textbox, minimum, maximum) {
  var value = /^\s*[-+]?\d+\s*$/.test(textbox.value) ? parseInt(textbox.value, 10) : minimum;
  return Math.min(maximum, Math.max(minimum, value));
}

function spinBoxStep(id, minimum, maximum, step, autopostback) {
  var textbox = document.getElementById(id);
  var before = textbox.value;
  var value = spinBoxValue(textbox, minimum, maximum) + step;
  textbox.value = String(Math.min(maximum, Math.max(minimum, value)));
  if (autopostback && textbox.value !== before) {
    textbox.form.submit();
  }
  // false cancels the image button's own post.
  return false;
}

function incrementValue(id, minimum, maximum, increment, autopostback) {
  return spinBoxStep(id, minimum, maximum, increment, autopostback);
}

function decrementValue(id, minimum, maximum, increment, autopostback) {
  return spinBoxStep(id, minimum, maximum, -increment, autopostback);
}

// On leaving the box: a value that is no whole number, or is out of range, is put right.
function checkValue(id, minimum, maximum, increment, autopostback) {
  var textbox = document.getElementById(id);
  var before = textbox.value;
  textbox.value = String(spinBoxValue(textbox, minimum, maximum));
  if (autopostback && textbox.value !== before) {
    textbox.form.submit();
  }
  return true;
}

// The up and down arrow keys step the value; other keys type as usual.
function keyDown(event, id, minimum, maximum, increment, autopostback) {
  var key = event.keyCode || event.which;
  if (key === 38) {
    return incrementValue(id, minimum, maximum, increment, autopostback);
  }
  if (key === 40) {
    return decrementValue(id, minimum, maximum, increment, autopostback);
  }
  return true;
}

// Client script of the Branorix MaskEdit text box. Every handler gets the key event, the text box
// and its mask. Mask codes: a = any letter or digit, A = an uppercase letter or digit, l = any
// letter, L = an uppercase letter, n = a digit, ? = any character; any other mask character is a
// literal that stands in place and is filled in by the script.

var maskEditRules = {
  'a': /^[A-Za-z0-9]$/,
  'A': /^[A-Z0-9]$/,
  'l': /^[A-Za-z]$/,
  'L': /^[A-Z]$/,
  'n': /^[0-9]$/,
  '?': /^[\s\S]$/
};

// The value with the mask's literals filled in from its end up to the next position to type.
function maskEditFillLiterals(value, mask) {
  while (value.length < mask.length && !maskEditRules[mask.charAt(value.length)]) {
    value += mask.charAt(value.length);
  }
  return value;
}

// Typing: the character is taken only where the mask allows it at the next position.
function doKeyPress(event, element, mask) {
  var code = event.charCode !== undefined ? event.charCode : event.keyCode;
  if (!code || event.ctrlKey || event.metaKey || event.altKey) {
    return true;
  }
  var value = maskEditFillLiterals(element.value, mask);
  var ch = String.fromCharCode(code);
  var rule = maskEditRules[mask.charAt(value.length)];
  if (rule && rule.test(ch)) {
    element.value = maskEditFillLiterals(value + ch, mask);
  }
  return false;
}

// Backspace removes the last character typed, with the literals that the script put after it.
function doKeyDown(event, element, mask) {
  if ((event.keyCode || event.which) !== 8) {
    return true;
  }
  var value = element.value;
  while (value.length > 0 && !maskEditRules[mask.charAt(value.length - 1)]) {
    value = value.slice(0, -1);
  }
  element.value = value.slice(0, -1);
  return false;
}

// Whatever arrived otherwise (pasted text) is cut at the mask's length.
function doKeyUp(event, element, mask) {
  if (element.value.length > mask.length) {
    element.value = element.value.slice(0, mask.length);
  }
  return true;
}

// On entering the box, literals that lead up to the first position to type are filled in.
function doFocus(event, element, mask) {
  element.value = maskEditFillLiterals(element.value, mask);
  return true;
}

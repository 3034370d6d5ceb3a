// The page script's functions, run in a small stand-in document.
const test = require('node:test');
const assert = require('node:assert');
const fs = require('node:fs');
const path = require('node:path');
const vm = require('node:vm');

test('numDotOnly takes digits and the dot, and ShowError writes its message', () => {
    const elements = {};
    const document = {
        readyState: 'complete',
        getElementById: (id) => (elements[id] = elements[id] || { style: {}, addEventListener() {} }),
    };
    const context = { document, window: {} };
    vm.runInNewContext(fs.readFileSync(path.join(__dirname, '../../src/js/ParameterSettings.js'), 'utf8'), context);

    assert.strictEqual(context.numDotOnly({ which: '7'.charCodeAt(0) }), true);
    assert.strictEqual(context.numDotOnly({ which: '.'.charCodeAt(0) }), true);
    assert.strictEqual(context.numDotOnly({ which: 'a'.charCodeAt(0) }), false);

    context.ShowError('Error', 'Settings Cannot be Saved.');
    assert.strictEqual(elements.divErrorMessage.textContent, 'Error: Settings Cannot be Saved.');
});
